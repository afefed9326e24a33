/*
 * Drives VisualStateManager from a string State property. UpdateState looks State up in
 * StateDictionary and moves TargetObject to the visual state name it maps to, without transitions.
 * TargetObject falls back to the attached element when unset. Only a change to State, or
 * attaching, triggers the lookup; replacing StateDictionary or TargetObject alone does not.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Interactivity;

namespace Garrolor.Metrology.Controls.Behaviors
{
    public class SetStateBehavior : Behavior<FrameworkElement>
    {
        #region Properties
        public string State
        {
            get { return (string)GetValue(StateProperty); }
            set { SetValue(StateProperty, value); }

        }

        public static readonly DependencyProperty StateProperty = DependencyProperty.Register(
            "State",
            typeof(string),
            typeof(SetStateBehavior),
            new UIPropertyMetadata(UpdateState)
        );

        public Dictionary<string, string> StateDictionary
        {
            get { return (Dictionary<string, string>)GetValue(StateDictionaryProperty); }
            set { SetValue(StateDictionaryProperty, value); }
        }

        public static readonly DependencyProperty StateDictionaryProperty = DependencyProperty.Register(
                            "StateDictionary",
                            typeof(Dictionary<string, string>),
                            typeof(SetStateBehavior),
                            new UIPropertyMetadata(null)
                        );

        public FrameworkElement TargetObject
        {
            get { return (FrameworkElement)GetValue(TargetObjectProperty); }
            set { SetValue(TargetObjectProperty, value); }
        }

        public static readonly DependencyProperty TargetObjectProperty = DependencyProperty.Register(
         "TargetObject",
         typeof(FrameworkElement),
         typeof(SetStateBehavior),
         new UIPropertyMetadata(null)
     );


        protected override void OnAttached()
        {
            base.OnAttached();
            if (TargetObject == null)
            {
                TargetObject = AssociatedObject;
            }

            // State may have been set before attachment, while AssociatedObject was null and the
            // callback returned early, so the lookup runs again now. The empty event args are not
            // read.
            UpdateState(this, new DependencyPropertyChangedEventArgs());
        }
        #endregion

        #region Methods

        public static void UpdateState(DependencyObject iD, DependencyPropertyChangedEventArgs iE)
        {
            var xThis = iD as SetStateBehavior;
            // The fallback is repeated here because the State callback can run before OnAttached
            // has set TargetObject.
            if (xThis != null && xThis.TargetObject == null)
                xThis.TargetObject = xThis.AssociatedObject;


            if (xThis?.StateDictionary == null || xThis?.TargetObject == null || xThis?.State == null)
                return;


            var xDictionary = xThis.StateDictionary;

            // A State with no entry in the dictionary leaves the current visual state unchanged.
            // Passing false to GoToState skips transition animations.
            if (xDictionary.ContainsKey(xThis.State))
            {
                bool xSuccess = VisualStateManager.GoToState(xThis.TargetObject, xDictionary[xThis.State], false);
            }
        }
        #endregion
    }
}
