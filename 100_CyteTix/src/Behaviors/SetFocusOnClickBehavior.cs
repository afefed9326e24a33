/*
 * Moves keyboard focus to a chosen element whenever the button it is attached to is clicked. The
 * click handler is hooked when attached and unhooked when detaching, so the button keeps no
 * reference to the behavior afterwards.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;

namespace CyteTix.Behaviors
{
    internal class SetFocusOnClickBehavior : Behavior<Button>
    {
        public static readonly DependencyProperty TargetObjectProperty =
            DependencyProperty.Register("TargetObject", typeof(UIElement), typeof(SetFocusOnClickBehavior), new PropertyMetadata());

        public UIElement TargetObject
        {
            get => (UIElement) GetValue(TargetObjectProperty);
            set => SetValue(TargetObjectProperty, value);
        }

        protected override void OnAttached()
        {
            AssociatedObject.Click += OnAssociatedObjectClicked;
            base.OnAttached();
        }

        protected override void OnDetaching()
        {
            AssociatedObject.Click -= OnAssociatedObjectClicked;
            base.OnDetaching();
        }

        private void OnAssociatedObjectClicked(object i_Sender, RoutedEventArgs i_E)
        {
            // TargetObject must be set before the first click; Focus only takes effect when the
            // target can receive focus.
            TargetObject.Focus();
        }
    }
}
