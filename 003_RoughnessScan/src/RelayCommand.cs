/*
 * Wraps a parameterless action and an optional condition as a WPF ICommand. Both CanExecute and
 * Execute ignore the command parameter.
 */
using System;
using System.Diagnostics;
using System.Windows.Input;

namespace RoughnessScan
{
    public class RelayCommand : ICommand
    {
        private readonly Func<bool> _canExecute;
        private readonly Action _execute;

        public RelayCommand(Action i_Execute) : this(i_Execute, null)
        {
        }

        public RelayCommand(Action i_Execute, Func<bool> i_CanExecute)
        {
            if (i_Execute == null)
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
            // A null condition means the command can always run.
            return this._canExecute == null || this._canExecute();
        }
        public void Execute(object i_Parameter)
        {
            // Execute checks the condition again, so a direct call while the condition is false
            // does nothing.
            if (this.CanExecute(i_Parameter))
            {
                this._execute();
            }
        }
        public void RaiseCanExecuteChanged()
        {
            // The event is raised only here, so callers must call this after anything the
            // condition reads has changed.
            this.CanExecuteChanged?.Invoke(this, EventArgs.Empty);
        }

    }

}
