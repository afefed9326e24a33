/*
 * Makes VirtualizingStackPanel's protected BringIndexIntoView callable by index from outside the
 * panel.
 */
using System.Windows.Controls;

namespace PcDmisViews.Behaviors {
    public class MyVirtualizingStackPanel : VirtualizingStackPanel {
        public void BringIntoView(int index) {
            BringIndexIntoView(index);
        }
    }
}
