/*
 * Fades a FrameworkElement to 0.2 opacity when the mouse leaves and restores full opacity when it
 * enters. Opacity is not changed on attach, so the element keeps its starting opacity until the
 * first mouse leave or enter.
 */
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;

namespace DimensionSharedViews.Behaviors
{
    internal class ChangeOpacityAsperMouseBehavior : Behavior<FrameworkElement>
    {
        protected override void OnAttached()
        {
            base.OnAttached();
            this.AssociatedObject.MouseLeave += new MouseEventHandler(AssociatedObject_MouseLeave);
            this.AssociatedObject.MouseEnter += new MouseEventHandler(AssociatedObject_MouseEnter);
        }

        private void AssociatedObject_MouseEnter(object sender, MouseEventArgs e)
        {
            this.AssociatedObject.Opacity = 1;
        }

        private void AssociatedObject_MouseLeave(object sender, MouseEventArgs e)
        {
            this.AssociatedObject.Opacity = .2;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            if (this.AssociatedObject != null)
            {
                // Removing a freshly created delegate still works, because delegates compare equal
                // by target and method.
                this.AssociatedObject.MouseLeave -= new MouseEventHandler(AssociatedObject_MouseLeave);
                this.AssociatedObject.MouseEnter -= new MouseEventHandler(AssociatedObject_MouseEnter);
            }
        }
    }
}
