/*
 * Trigger action that runs a bound parameterless delegate each time its trigger fires, ignoring
 * the trigger's parameter.
 */
using System;
using System.Windows;
using System.Windows.Interactivity;

namespace Honeycomb.Shared.Behaviors
{
    public class InvokeAction : TriggerAction<DependencyObject>
    {
        public static readonly DependencyProperty ActionProperty = DependencyProperty.Register("Action",
            typeof(Action), typeof(InvokeAction),
            new UIPropertyMetadata(null));

        public Action Action
        {
            get => (Action) GetValue(ActionProperty);
            set => SetValue(ActionProperty, value);
        }

        protected override void Invoke(object parameter)
        {
            // A null Action makes the trigger do nothing.
            Action?.Invoke();
        }
    }
}
