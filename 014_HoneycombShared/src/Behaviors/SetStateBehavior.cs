/*
 * Moves a target element into a visual state chosen by mapping the State string through
 * StateDictionary. When no TargetObject is set, the element the behavior is attached to becomes
 * the target. In that case the mapping is applied again when that element loads, as well as on
 * each State change. A null State, dictionary or target, or a State with no entry in the
 * dictionary, leaves the visual state unchanged.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Interactivity;

namespace Honeycomb.Shared.Behaviors
{
    public class SetStateBehavior : Behavior<FrameworkElement>
    {
        public static readonly DependencyProperty StateProperty =
            DependencyProperty.Register("State", typeof(string), typeof(SetStateBehavior),
                new UIPropertyMetadata(UpdateState));


        public static readonly DependencyProperty StateDictionaryProperty =
            DependencyProperty.Register("StateDictionary", typeof(Dictionary<string, string>), typeof(SetStateBehavior),
                new UIPropertyMetadata(null));

        public static readonly DependencyProperty TargetObjectProperty =
            DependencyProperty.Register("TargetObject", typeof(FrameworkElement), typeof(SetStateBehavior),
                new UIPropertyMetadata(null));

        public string State
        {
            get => (string) GetValue(StateProperty);
            set => SetValue(StateProperty, value);
        }

        public Dictionary<string, string> StateDictionary
        {
            get => (Dictionary<string, string>) GetValue(StateDictionaryProperty);
            set => SetValue(StateDictionaryProperty, value);
        }

        public FrameworkElement TargetObject
        {
            get => (FrameworkElement) GetValue(TargetObjectProperty);
            set => SetValue(TargetObjectProperty, value);
        }

        protected override void OnAttached()
        {
            base.OnAttached();
            // Only a defaulted target gets a Loaded handler; an explicitly set TargetObject is
            // updated only when State changes.
            if (TargetObject == null)
            {
                TargetObject = this.AssociatedObject;
                TargetObject.Loaded += OnLoaded;
            }
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            var fe = sender as FrameworkElement;
            if (fe == null) return;
            // Empty event args are enough because UpdateState reads State, StateDictionary and
            // TargetObject from the behavior itself.
            UpdateState(this, new DependencyPropertyChangedEventArgs());
        }

        private static void UpdateState(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
        {
            try
            {
                var obj = i_D as SetStateBehavior;
                if (obj == null) return;

                // State can change before attachment, while AssociatedObject is still null, so the
                // target may still be null after this assignment.
                if (obj.TargetObject == null)
                {
                    obj.TargetObject = obj.AssociatedObject;
                }

                if (obj.StateDictionary == null || obj.TargetObject == null || obj.State == null) return;

                var dict = obj.StateDictionary;
                // Example: with State "Busy" and an entry mapping "Busy" to "Loading", the target
                // moves to the "Loading" state with transitions.
                if (dict.ContainsKey(obj.State))
                {
                    VisualStateManager.GoToElementState(obj.TargetObject, dict[obj.State], true);
                }
            }
            catch
            {
                // Not a big deal if this fails, so just move on silently.
            }
        }
    }
}
