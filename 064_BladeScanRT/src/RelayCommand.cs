/*
 * Wraps a parameterless action and an optional enabling predicate as a WPF ICommand, ignoring the
 * command parameter. Execute checks CanExecute before running the action. Nothing raises
 * CanExecuteChanged on its own, so the owner must call RaiseCanExecuteChanged when the predicate's
 * inputs change, or bound controls keep a stale enabled state.
 */
using System;
using System.Diagnostics;
using System.Windows.Input;

namespace BladeScanRT
{
    public class RelayCommand : ICommand
    {
        private readonly Func<bool> _canExecute;
        private readonly Action _execute;

        public RelayCommand(Action i_Execute)
            : this(i_Execute, null)
        {
        }

        public RelayCommand(Action i_Execute, Func<bool> i_CanExecute)
        {
            // A command with no action is rejected at construction, so Execute never needs a null
            // check.
            if(i_Execute == null)
            {
                throw new ArgumentNullException(nameof(i_Execute));
            }
            _execute = i_Execute;
            _canExecute = i_CanExecute;
        }

        public event EventHandler CanExecuteChanged;

        [DebuggerStepThrough]
        public bool CanExecute(object i_Parameter)
        {
            // A null predicate means the command is always enabled.
            return _canExecute == null || _canExecute();
        }

        public void Execute(object i_Parameter)
        {
            if(CanExecute(i_Parameter))
            {
                _execute();
            }
        }

        public void RaiseCanExecuteChanged()
        {
            // Copying the event to a local keeps a handler removed between the check and the call
            // from leaving a null delegate.
            EventHandler handler = this.CanExecuteChanged;
            if(handler != null)
            {
                handler(this, EventArgs.Empty);
            }
        }
    }
}
