/*
 * Expander item carrying a bitmap, its collection of content entries and the current content
 * entry.
 */
using System.Drawing;
using UserControls.BaseIf;

namespace UserControls.ExpanderViewIf
{
    internal interface IExpanderItem : IViewModelData
    {
        Bitmap Bmp { get; }
        ObservableCollectionExpanderItemContents Contents { get; }
        ExpanderItemContent CurrentExpanderItemContent { get; }
    }
}
