using System;
using System.Diagnostics;
using System.Windows.Input;

namespace SurfaceScan.Behaviors
{
    /// <summary>
    /// ICommand wrapping an action and an optional predicate. The parameter is ignored everywhere.
    /// </summary>
    public class RelayCommand : ICommand
    {
        #region Fields
        private readonly Func<bool> _canExecute;
        private readonly Action _execute;
        #endregion Fields

        #region Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="RelayCommand"/> class.
        /// </summary>
        /// <param name="i_Execute">The delegate to call when <see cref="Execute"/> is called on the command.</param>
        public RelayCommand(Action i_Execute)
            : this(i_Execute, null)
        {
        }

        public RelayCommand(Action i_Execute, Func<bool> i_CanExecute)
        {
            // A null action would fail only on the first click, so it is rejected here instead.
            if (i_Execute == null)
                throw new ArgumentNullException("i_Execute");

            _execute = i_Execute;
            _canExecute = i_CanExecute;
        }
        #endregion Constructors

        #region ICommand

        /// <summary>
        /// Raised when <see cref="RaiseCanExecuteChanged"/> is called.
        /// </summary>
        public event EventHandler CanExecuteChanged;

        /// <summary>
        /// Checks if the command execution is allowed.
        /// </summary>
        /// <param name="i_Parameter">Ignored.</param>
        /// <returns>true if the command is allowed to execute; otherwise, false.</returns>
        [DebuggerStepThrough]
        public bool CanExecute(object i_Parameter)
        {
            // A null predicate means the command can always execute.
            return _canExecute == null || _canExecute();
        }

        /// <summary>
        /// Execute the command.
        /// </summary>
        /// <param name="i_Parameter">Ignored.</param>
        /// <remarks>
        /// Does nothing if the command execution is disallowed.
        /// This can be checked using the <see cref="CanExecute"/> method.
        /// </remarks>
        public void Execute(object i_Parameter)
        {
            // Checks again, so a call that skips CanExecute still respects the predicate.
            if (CanExecute(i_Parameter))
                _execute();
        }

        /// <summary>
        /// Raise the <see cref="CanExecuteChanged"/> event to indicate that the status of
        /// <see cref="CanExecute"/> has changed.
        /// </summary>
        public void RaiseCanExecuteChanged()
        {
            // Raised only by this call. Nothing re-queries automatically, so callers must call it
            // when the predicate's inputs change.
            CanExecuteChanged?.Invoke(this, EventArgs.Empty);
        }
        #endregion ICommand
    }
}
