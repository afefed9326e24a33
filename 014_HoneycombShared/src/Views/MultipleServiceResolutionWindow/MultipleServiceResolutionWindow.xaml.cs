using Cannoli.Base;
using System;

namespace Honeycomb.Shared.Views.MultipleServiceResolutionWindow
{
    /// <summary>
    /// Interaction logic for MultipleServiceResolutionWindow.xaml
    /// </summary>
    public partial class MultipleServiceResolutionWindow : WindowViewBase
    {
        #region Constructors and Destructors

        public MultipleServiceResolutionWindow()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Get the Type of view model
        /// </summary>
        /// <returns>Type of View Model</returns>
        protected override Type GetViewModelType()
        {
            return typeof(MultipleServiceResolutionWindowViewModel);
        }

        #endregion
    }
}
