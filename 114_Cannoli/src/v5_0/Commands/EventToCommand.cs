/*
 * Runs a bound ICommand when an interactivity trigger fires. Command and CommandParameter are
 * dependency properties, so XAML bindings can set them, and Invoke reads both at the moment the
 * trigger fires.
 */
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;

namespace Cannoli.v5_0.Commands
{
    /// <summary>
    /// A trigger action that executes Command with CommandParameter when its trigger fires.
    /// </summary>
    public class EventToCommand : TriggerAction<DependencyObject>
    {
        public static readonly DependencyProperty CommandProperty = DependencyProperty.Register("Command", typeof(ICommand), typeof(EventToCommand), new PropertyMetadata(null));

        public static readonly DependencyProperty CommandParameterProperty = DependencyProperty.Register("CommandParameter", typeof(object), typeof(EventToCommand), new PropertyMetadata(null));

        public ICommand Command
        {
            get { return (ICommand)GetValue(CommandProperty); }
            set { SetValue(CommandProperty, value); }
        }

        public object CommandParameter
        {
            get { return GetValue(CommandParameterProperty); }
            set { SetValue(CommandParameterProperty, value); }
        }

        protected override void Invoke(object i_Parameter)
        {
            var command = Command;
            // Command is read once into a local, so the null check, CanExecute and Execute all use
            // one instance. The trigger's own i_Parameter is not passed on. A null command or a
            // false CanExecute skips the call.
            if (command != null && command.CanExecute(CommandParameter))
                command.Execute(CommandParameter);
        }
    }
}
