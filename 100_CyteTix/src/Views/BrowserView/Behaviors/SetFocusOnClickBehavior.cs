/*
 * Attaches to a Button and, on each click, moves keyboard focus to whatever element is bound to
 * TargetObject. OnAttached subscribes to the button's Click event and OnDetaching removes that
 * subscription, so focus moves only while the behavior is attached.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;

namespace CyteTix.Views.BrowserView.Behaviors
{
    class SetFocusOnClickBehavior : Behavior<Button>
    {
        public UIElement TargetObject
        {
            get { return (UIElement) GetValue(TargetObjectProperty); }
            set => SetValue(TargetObjectProperty, value);
        }

        /// <summary>
        /// Registered with default metadata, so the value is null until it is set or bound.
        /// </summary>
        public static readonly DependencyProperty TargetObjectProperty = DependencyProperty.Register(
            "TargetObject", typeof(UIElement), typeof(SetFocusOnClickBehavior), new PropertyMetadata());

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
            TargetObject.Focus();
        }
    }
}
