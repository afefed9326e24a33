using Cannoli.v5_0.Base.Views;
using ViewBase = Cannoli.v5_0.Base.Views.ViewBase;
using CyteTix.Core;
using CyteTix.ViewModels;
using System;
using System.CodeDom.Compiler;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

namespace CyteTix.Views.HomeElementContentView
{
    public partial class HomeElementContentView : ViewBase, IComponentConnector
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="HomeElementContentView"/> class.
        /// </summary>
        public HomeElementContentView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Gets the GetIViewModelType
        /// </summary>
        /// <returns></returns>
        public override Type GetIViewModelType()
        {
            return typeof(HomeElementContentViewModel);
        }
    }

    /// <summary>
    /// Holds the active tab view model for binding; Load and UnLoad do nothing.
    /// </summary>
    public class HomeElementContentViewModel : ViewModelBase
    {
        /// <summary>
        /// Gets the active tab view model.
        /// </summary>
        /// <value>The active tab view model.</value>
        public IActiveTabViewModel ActiveTabViewModel { get; }

        /// <summary>
        /// Initializes a new instance of the <see cref="HomeElementContentViewModel"/> class.
        /// </summary>
        public HomeElementContentViewModel()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HomeElementContentViewModel"/> class.
        /// </summary>
        /// <param name="i_ActiveTabViewModel">The active tab view model.</param>
        public HomeElementContentViewModel(IActiveTabViewModel i_ActiveTabViewModel)
        {
            ActiveTabViewModel = i_ActiveTabViewModel;
        }

        public override void Load()
        {
        }

        public override void UnLoad()
        {
        }
    }
}
