using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;
using UserControls.ItemView;
using UserControls.ItemViewIf;

namespace UserControls.ItemStatusViewIf
{
    /// <summary>
    /// Wraps an item view model together with its status.
    /// </summary>
    internal interface IViewModelStatus : IViewModelBase
    {
        #region ViewModelItemViewControl member
        /// <summary>
        /// the sub viewmodel ItemViewControl, from Item
        /// </summary>
        ItemViewControlViewModel ViewModelItemViewControl { get; set; }
        #endregion
        #region item member
        /// <summary>
        /// store ItemStatus
        /// </summary>
        ItemStatus ItemStatus { get; set; }
        #endregion
    }
}
