/*
 * Lists the header kinds text, bool and selection, and declares an item with header text and kind,
 * a bitmap, an image stretch mode, a tooltip and a header brush.
 */
using System.Drawing;
using System.Windows.Media;
using UserControls.BaseIf;

namespace UserControls.ItemViewIf
{
    public enum HeaderType
    {
        Text,
        Bool,
        Selection
    }

    internal interface IItem : IViewModelData
    {
        string Header { get; set; }
        HeaderType HeaderType { get; }
        Bitmap Bmp { get; }
        Stretch ImgStretch { get; }
        string Tip { get; }
        System.Windows.Media.Brush HeaderColor { get; }
    }
}
