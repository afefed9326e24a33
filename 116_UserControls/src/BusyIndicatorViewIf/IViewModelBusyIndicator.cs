using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;

namespace UserControls.BusyIndicatorViewIf
{
    /// <summary>
    /// ViewModel ctreated for BusyIndicatorView and used for BusyIndicatorView
    /// </summary>
    internal interface IViewModelBusyIndicator : IViewModelBase
    {
        #region ShouWait member
        /// <summary>
        /// To show or not to show the busy animation
        /// </summary>
        bool ShowBusy { get; set; }
        /// <summary>
        /// display text while showing busy dot-figure
        /// </summary>
        string BusyText { get; set; }
        #endregion
    }
}
