/*
 * An attached behavior that, each time its bound Target changes, calls a method named
 * RaiseCanExecuteChanged on the command held by the associated element's Command property, so the
 * element re-queries whether the command can run. The command and that method are found by
 * reflection on the first change after attaching and kept in two fields for later changes.
 */
using System.ComponentModel;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interactivity;

namespace CyteTix.Behaviors
{
    public class RaiseCanExecuteChanged : Behavior<FrameworkElement>
    {
        public static readonly DependencyProperty TargetProperty = DependencyProperty.Register("Target", typeof(object), typeof(RaiseCanExecuteChanged), new UIPropertyMetadata(OnTargetChange));

        public object Target
        {
            get { return GetValue(TargetProperty); }
            set { SetValue(TargetProperty, value); }
        }

        private ICommand _command;
        private MethodInfo _canExecuteMethod;

        private static void OnTargetChange(DependencyObject i_DependencyObject, DependencyPropertyChangedEventArgs i_DependencyPropertyChangedEventArgs)
        {
            // Skipped in the designer so no reflection runs against design-time objects.
            if (DesignerProperties.GetIsInDesignMode(i_DependencyObject)) return;

            RaiseCanExecuteChanged behavior = i_DependencyObject as RaiseCanExecuteChanged;

            // The lookup runs only while _command is null: if the element has no command yet, the
            // next change tries again, but once a command is cached it is never looked up again,
            // even if the method was not found.
            if (behavior != null && behavior._command == null && behavior.AssociatedObject != null)
            {
                PropertyInfo commandPropInfo = behavior.AssociatedObject.GetType().GetProperty("Command");
                object commandValue = commandPropInfo?.GetValue(behavior.AssociatedObject);

                var commandType = commandValue?.GetType();
                behavior._canExecuteMethod = commandType?.GetMethod("RaiseCanExecuteChanged");
                behavior._command = commandValue as ICommand;
            }

            if (behavior == null) return;
            // Called with no arguments; a command type without such a method leaves
            // _canExecuteMethod null and makes every change a no-op.
            behavior._canExecuteMethod?.Invoke(behavior._command, null);
        }

    }
}
