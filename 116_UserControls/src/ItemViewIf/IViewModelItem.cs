/*
 * View model exposing one settable Item for the item view.
 */
using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;

namespace UserControls.ItemViewIf
{
    internal interface IViewModelItem : IViewModelBase
    {
        #region Item member
        Item Item { get; set; }
        #endregion
    }
}
