using System;
using System.Windows.Controls;
using Cannoli.v5_0.Base.Views;
using ViewBase = Cannoli.v5_0.Base.Views.ViewBase;

namespace CyteTix.Views.StartTabsView
{
	/// <summary>
	/// Interaction logic for StartTabsView.xaml
	/// </summary>
	public partial class StartTabsView : ViewBase
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="StartTabsView" /> class.
        /// </summary>
        public StartTabsView()
        {
            // The base view uses GetIViewModelType to create StartTabsViewModel, whose StartTabs
            // and SelectedTabIndex the list box binds to.
            InitializeComponent();
        }

        /// <summary>
        /// Get the type of the i view model.
        /// </summary>
        /// <returns></returns>
        public override Type GetIViewModelType()
        {
            return typeof(StartTabsViewModel);
        }

		#endregion Constructors
	}
}
