/*
 * Declares mouse-over and double-click events for a tile view control, each delegate passing the
 * sender and the affected TileViewItemControl.
 */
namespace CyteTix.Views.HomeElementContentBrowserView.Controls
{
    public delegate void MouseOverEvent(object i_Sender, TileViewItemControl i_Object);
    public delegate void MouseDoubleClickEvent(object i_Sender, TileViewItemControl i_Object);

    public interface ITileViewControlEvents
    {
        event MouseOverEvent OnMouseOverEvent;

        event MouseDoubleClickEvent OnMouseDoubleClickEvent;
    }
}
