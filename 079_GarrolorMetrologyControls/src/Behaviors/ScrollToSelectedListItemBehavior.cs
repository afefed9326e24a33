/*
 * Scrolls a TreeViewItem into view in two cases. The first is when the TreeViewItem property is
 * assigned an item whose DataContext is a ListItem with IsSelected set. The second is whenever the
 * attached CheckBox raises Checked.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;

namespace Garrolor.Metrology.Controls.Behaviors
{
    /// <summary>
    /// Attach to a CheckBox to have it scroll into view when checked
    /// </summary>
    public class ScrollToSelectedListItemBehavior : Behavior<CheckBox>
    {
        public TreeViewItem TreeViewItem
        {
            get { return (TreeViewItem)GetValue(TreeViewItemProperty); }
            set { SetValue(TreeViewItemProperty, value); }
        }

        public static readonly DependencyProperty TreeViewItemProperty =
            DependencyProperty.Register("TreeViewItem", typeof(TreeViewItem), typeof(ScrollToSelectedListItemBehavior), 
                new UIPropertyMetadata(null, (inO, inArgs) =>
                {
                    // This runs on each new assignment, so an item that is already selected when
                    // bound is brought into view without waiting for a check.
                    var xItem = inArgs.NewValue as TreeViewItem;
                    if (xItem == null)
                        return;

                    var xListItem = xItem.DataContext as ListItem;
                    if (xListItem != null && xListItem.IsSelected)
                    {
                        xItem.BringIntoView();
                    }
                })
                );


        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.Checked += ScrollIntoView;
        }

        private void ScrollIntoView(object sender, RoutedEventArgs e)
        {
            // TreeViewItem may be unset when the box is checked, and then nothing scrolls.
            if(TreeViewItem != null)
                TreeViewItem.BringIntoView();
        }

        protected override void OnDetaching()
        {
            // Removes the handler that OnAttached added, so the CheckBox no longer calls into this
            // behavior.
            AssociatedObject.Checked -= ScrollIntoView;
        }
    }
}
