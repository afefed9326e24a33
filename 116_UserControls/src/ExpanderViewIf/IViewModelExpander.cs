using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;

namespace UserControls.ExpanderViewIf
{
    internal interface IViewModelExpander : IViewModelBase
    {
        #region ExpanderItems member
        /// <summary>
        /// List of ExpanderItem and can add/remove Expander
        /// </summary>
        ObservableCollectionExpanderItems ExpanderItems { get; }
        /// <summary>
        /// current selected ExpanderItem from ExpanderItems
        /// </summary>
        ExpanderItem CurrentExpanderItem { get; set; }
        #endregion
    }
}
