/*
 * Shows the attached element while IsBusy is true and collapses it otherwise. The value is applied
 * once when the behavior attaches and again on every later change to IsBusy, so the order of
 * binding and attaching does not matter.
 */
using System.Windows;
using System.Windows.Interactivity;

namespace Honeycomb.Shared.Behaviors
{
    public class BusyIndicatorBehavior : Behavior<UIElement>
    {
        public static readonly DependencyProperty IsBusyProperty =
            DependencyProperty.Register("IsBusy", typeof(bool), typeof(BusyIndicatorBehavior),
                new UIPropertyMetadata(OnPropertyChanged));

        public bool IsBusy
        {
            get => (bool) GetValue(IsBusyProperty);
            set => SetValue(IsBusyProperty, value);
        }

        private static void OnPropertyChanged(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
        {
            var isBusy = (bool) i_E.NewValue;
            var behavior = i_D as BusyIndicatorBehavior;
            // A change that arrives before attachment has no element to update, and OnAttached
            // applies the current value instead.
            if (behavior?.AssociatedObject == null) return;
            behavior.AssociatedObject.Visibility = isBusy ? Visibility.Visible : Visibility.Collapsed;
        }

        protected override void OnAttached()
        {
            AssociatedObject.Visibility = IsBusy ? Visibility.Visible : Visibility.Collapsed;
            base.OnAttached();
        }
    }
}
