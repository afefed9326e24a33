namespace ConstructedRoughnessScan
{
    using System;
    using System.Diagnostics;
    using System.Windows.Input;

    /// <summary>
    /// A command whose sole purpose is to relay its functionality to other objects by invoking delegates.
    /// The default return value for the CanExecute method is True.
    /// This class does not allow you to accept command parameters in the Execute and CanExecute callback methods.
    /// </summary>
    public class RelayCommand : ICommand
    {
        #region Fields and Initialization

        #region Fields

        private readonly Action _execute = null;
        private readonly Func<bool> _canExecute = null;

        #endregion

        #region Constructors

        /// <summary>
        /// Creates a new command. Both the Execute and CanExecute will be invoked on the UI thread.
        /// The CanExecute callback will only get called when the command control requeries for command availability.
        ///
        /// Since no CanExecute callback method is specified, the command will always be assumed enabled.
        /// </summary>
        /// <param name="i_Execute">The execution logic.</param>
        public RelayCommand(Action i_Execute)
            : this(i_Execute, null)
        {
        }

        /// <summary>
        /// Creates a new command.
        /// </summary>
        /// <param name="i_Execute">The execution logic.</param>
        /// <param name="i_CanExecute">The execution status logic.</param>
        /// <exception cref="System.ArgumentNullException">If the execute argument is null.</exception>
        public RelayCommand(Action i_Execute, Func<bool> i_CanExecute)
        {
            // The execute delegate is required; only the CanExecute delegate may be null.
            if (i_Execute == null)
            {
                throw new ArgumentNullException("i_Execute");
            }

            this._execute = i_Execute;
            this._canExecute = i_CanExecute;
        }

        #endregion

        #endregion

        #region ICommand Implementation

        /// <summary>
        /// Occurs when changes affect whether or not the command should execute.
        /// </summary>
        public event EventHandler CanExecuteChanged;

        /// <summary>
        /// Defines the method that determines whether the command can execute in its current state.
        /// </summary>
        /// <param name="i_Parameter">ICommandSource type. Not currently used in this implementation.</param>
        /// <returns>true if this command can be executed; otherwise, false.</returns>
        [DebuggerStepThrough]
        public bool CanExecute(object i_Parameter)
        {
            // A null CanExecute delegate means the command is always enabled.
            return this._canExecute == null || this._canExecute();
        }

        /// <summary>
        /// Defines the method to be called when the command is invoked.
        /// </summary>
        /// <param name="i_Parameter">ICommandSource type. Not currently used in this implementation.</param>
        public void Execute(object i_Parameter)
        {
            // Execute checks CanExecute again, so a direct call while disabled does nothing.
            if (this.CanExecute(i_Parameter))
            {
                this._execute();
            }
        }

        /// <summary>
        /// Raises the can execute status change.
        /// </summary>
        public void RaiseCanExecuteChanged()
        {
            // The handler is copied to a local first so that a handler removed between the null
            // test and the call cannot cause a null reference.
            EventHandler canExecuteChanged = this.CanExecuteChanged;
            if (canExecuteChanged != null)
            {
                canExecuteChanged(this, EventArgs.Empty);
            }
        }

        #endregion
    }
}
