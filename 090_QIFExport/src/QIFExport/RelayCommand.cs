/*
 * Wraps a parameterless action and an optional condition as a WPF ICommand. The command parameter
 * is ignored, and listeners re-query CanExecute only when RaiseCanExecuteChanged is called.
 */
using System;
using System.Windows.Input;

namespace QIFExport
{
    public class RelayCommand : ICommand
    {
        private readonly Func<bool> _canExecute;
        private readonly Action _execute;

        #region Constructors

        public RelayCommand(Action i_Execute)
            : this(i_Execute, null)
        {
        }

        public RelayCommand(Action i_Execute, Func<bool> i_CanExecute)
        {
            // Only the action is required; a null condition is allowed.
            if (i_Execute == null)
            {
                throw new ArgumentNullException(nameof(i_Execute));
            }

            _execute = i_Execute;
            _canExecute = i_CanExecute;
        }

        #endregion Constructors

        #region ICommand Members

        [System.Diagnostics.DebuggerStepThrough]
        public bool CanExecute(object i_Parameter)
        {
            // A missing condition means the command is always enabled.
            return _canExecute == null || _canExecute();
        }

        public event EventHandler CanExecuteChanged;

        public void Execute(object i_Parameter)
        {
            // The condition is checked again here, so a direct call while the command is disabled
            // does nothing.
            if (CanExecute(i_Parameter))
            {
                _execute.Invoke();
            }
        }

        public void RaiseCanExecuteChanged()
        {
            var handler = CanExecuteChanged;
            handler?.Invoke(this, System.EventArgs.Empty);
        }


        #endregion ICommand Members
    }
}
