// Stand-in for the Blend SDK's Microsoft.Expression.Interactivity.Core.ActionCommand (Microsoft.Expression.Interactions,
// not served): an ICommand that runs an Action and can always execute. Galvonia.Launcher's view models build their commands with it.
using System;
using System.Windows.Input;

namespace Microsoft.Expression.Interactivity.Core
{
    public sealed class ActionCommand : ICommand
    {
        private readonly Action<object> _action;

        public ActionCommand(Action action)
        {
            _action = parameter => action();
        }

        public ActionCommand(Action<object> objectAction)
        {
            _action = objectAction;
        }

        // Always executable: the event never fires.
        event EventHandler ICommand.CanExecuteChanged { add { } remove { } }

        bool ICommand.CanExecute(object parameter) => true;

        public void Execute(object parameter) => _action?.Invoke(parameter);
    }
}
