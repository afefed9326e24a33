using System;
using System.Windows.Input;

namespace ExcelFormReport
{
    /// <summary>
    /// Class RelayCommand for execute and Evaluate Command.
    /// </summary>
    public class RelayCommand : ICommand
    {
        private readonly Action _execute;

        readonly Func<bool> _canExecute;

        /// <summary>
        /// Creates a new object of type <see cref="RelayCommand"/>
        /// </summary>
        /// <param name="i_Execute">The I execute</param>
        public RelayCommand(Action i_Execute)
            : this(i_Execute, null)
        {

        }

        /// <summary>
        /// Creates a new object of type <see cref="RelayCommand"/>
        /// </summary>
        /// <param name="i_Execute">The I execute</param>
        /// <param name="i_CanExecute">The I can execute</param>
        public RelayCommand(
            Action i_Execute,
            Func<bool> i_CanExecute)
        {
            // Execute is required; only the can-execute predicate may be null.
            if (i_Execute == null)
            {
                throw new ArgumentNullException("i_Execute");
            }

            _execute = i_Execute;
            // A null predicate means the command is always enabled.
            _canExecute = i_CanExecute;
        }

        /// <summary>
        /// Occurs when changes occur that affect whether or not the command should execute.
        /// </summary>
        public event EventHandler CanExecuteChanged;

        /// <summary>
        /// Defines the method that determines whether the command can execute in its current state.
        /// </summary>
        /// <param name="i_Parameter">Data used by the command.  If the command does not require data to be passed, this object can be set to null. </param>
        /// <returns>
        /// true if this command can be executed; otherwise, false.
        /// </returns>
        [System.Diagnostics.DebuggerStepThrough]
        public bool CanExecute(object i_Parameter)
        {
            // With no predicate this returns true whatever the parameter, which is ignored in
            // every case.
            return _canExecute == null ? true : _canExecute();
        }

        /// <summary>
        /// Defines the method to be called when the command is invoked.
        /// </summary>
        /// <param name="i_Parameter">Data used by the command.  If the command does not require data to be passed, this object can be set to null. </param>
        public void Execute(object i_Parameter)
        {
            // The predicate is checked again here, so a direct call to Execute while the command
            // is disabled does nothing.
            if (this.CanExecute(i_Parameter))
            {
                _execute();
            }
        }

        /// <summary>
        /// Defines the method that is called, when raising changes can execute.
        /// </summary>
        public void RaiseCanExecuteChanged()
        {
            // The handler is copied to a local first so an unsubscribe between the null test and
            // the call cannot raise on null.
            EventHandler handler = this.CanExecuteChanged;
            if (handler != null)
            {
                handler(this, EventArgs.Empty);
            }
        }
    }
}
