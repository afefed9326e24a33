/*
 * Item that is also view-model data and exposes a read-only Status.
 */
using UserControls.BaseIf;
using UserControls.ItemViewIf;

namespace UserControls.ItemStatusViewIf
{
    internal interface IItemStatus : IViewModelData, IItem
    {
        Status Status { get; }
    }
}
