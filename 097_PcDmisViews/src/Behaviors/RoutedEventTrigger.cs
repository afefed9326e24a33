/*
 * Interactivity trigger that fires its actions when a chosen routed event reaches an element. On
 * attach it resolves the target element, taking the host element of a behavior when the trigger
 * sits on a behavior, and subscribes OnRoutedEvent with AddHandler; detaching resolves the same
 * element and removes that handler. RoutedEvent has to be set before attaching, since a null event
 * leaves nothing subscribed.
 */
using System.Windows;
using System.Windows.Interactivity;

namespace PcDmisViews.Behaviors {
    public class RoutedEventTrigger : EventTriggerBase<DependencyObject> {
        private RoutedEvent _routedEvent;

        public RoutedEvent RoutedEvent {
            get {
                return _routedEvent;
            }
            set {
                _routedEvent = value;
            }
        }

        protected override void OnAttached() {
            base.OnAttached();

            Behavior behavior = AssociatedObject as Behavior;
            FrameworkElement associatedElement = AssociatedObject as FrameworkElement;

            if (behavior != null) {
                associatedElement = ((IAttachedObject)behavior).AssociatedObject as FrameworkElement;
            }

            if (associatedElement != null && RoutedEvent != null) {
                associatedElement.AddHandler(RoutedEvent, new RoutedEventHandler(OnRoutedEvent));
            }
        }

        protected override void OnDetaching() {
            base.OnDetaching();

            Behavior behavior = AssociatedObject as Behavior;
            FrameworkElement associatedElement = AssociatedObject as FrameworkElement;

            if (behavior != null) {
                associatedElement = ((IAttachedObject)behavior).AssociatedObject as FrameworkElement;
            }

            if (associatedElement != null && RoutedEvent != null) {
                // A new delegate over the same instance and method compares equal, so this removes
                // the handler added on attach.
                associatedElement.RemoveHandler(RoutedEvent, new RoutedEventHandler(OnRoutedEvent));
            }
        }

        private void OnRoutedEvent(object sender, RoutedEventArgs args) {
            OnEvent(args);
        }

        protected override string GetEventName() {
            return RoutedEvent.Name;
        }
    }
}
