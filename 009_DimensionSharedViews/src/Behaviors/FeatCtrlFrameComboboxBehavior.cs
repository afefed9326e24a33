/*
 * Swaps a ComboBox out for another element once the user finishes a choice. Closing the drop-down
 * or pressing Return collapses the ComboBox and makes SwitchingControl visible if it is set. This
 * behavior never makes the ComboBox visible again.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interactivity;

namespace DimensionSharedViews.Behaviors
{
    public class FeatCtrlFrameComboboxBehavior : Behavior<ComboBox>
    {
        public static readonly DependencyProperty SwitchingControlProperty =
          DependencyProperty.Register("SwitchingControl"
          , typeof(FrameworkElement)
          , typeof(FeatCtrlFrameComboboxBehavior)
          , new PropertyMetadata(null));


        public FrameworkElement SwitchingControl
        {
            get { return (FrameworkElement)GetValue(SwitchingControlProperty); }
            set { SetValue(SwitchingControlProperty, value); }
        }

        protected override void OnAttached()
        {
            base.OnAttached();

            // Guards against attaching without an associated ComboBox; in that case no handlers
            // are hooked.
            if (AssociatedObject == null)
            {
                return;
            }

            this.AssociatedObject.DropDownClosed += this.AssociatedObject_DropDownClosed;
            this.AssociatedObject.KeyDown += this.AssociatedObject_KeyDown;
        }

        private void AssociatedObject_KeyDown(object i_sender, KeyEventArgs i_e)
        {
            // Only Return triggers the swap; all other keys are left to the ComboBox.
            if (i_e.Key == Key.Return)
            {
                this.AssociatedObject.Visibility = Visibility.Collapsed;
                // With no SwitchingControl bound, the ComboBox still collapses and nothing
                // replaces it.
                if (this.SwitchingControl != null)
                {
                    this.SwitchingControl.Visibility = Visibility.Visible;
                }
            }
        }

        /// <summary>
        /// Runs whether or not the selection changed, so even dismissing the list without choosing
        /// performs the swap.
        /// </summary>
        private void AssociatedObject_DropDownClosed(object sender, System.EventArgs e)
        {
            this.AssociatedObject.Visibility = Visibility.Collapsed;
            if (this.SwitchingControl != null)
            {
                this.SwitchingControl.Visibility = Visibility.Visible;
            }
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            this.AssociatedObject.DropDownClosed -= this.AssociatedObject_DropDownClosed;
            this.AssociatedObject.KeyDown -= this.AssociatedObject_KeyDown;
        }
    }
}
