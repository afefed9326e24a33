using System;
using System.Windows.Input;

namespace MoveSet
{

    /// <summary>
    /// RelayCommand is a helper class to utilize ViewModels. This allows to Bind Buttons and other controls to a method.
    /// </summary>
    public class RelayCommand : ICommand
    {

        private readonly Action _execute;
        private readonly Func<bool>  _canExecute;

        /// <summary>
        /// RelayCommand constructor.
        /// </summary>
        /// <param name="i_Execute">Function that will run when Bound element utilizes RelayCommand.</param>
        public RelayCommand(Action i_Execute) : this(i_Execute, null) 
        {
        }

        /// <summary>
        /// RelayCommand constructor.
        /// </summary>
        /// <param name="i_Execute">Function that will run when Bound element utilizes RelayCommand.</param>
        /// <param name="i_CanExecute">Boolean that if true will enable Bind element. If False will disable.</param>
        public RelayCommand(Action i_Execute, Func<bool> i_CanExecute)
        {

            if (i_Execute == null)
                throw new ArgumentNullException("i_Execute");

            _execute = i_Execute;
            _canExecute = i_CanExecute;
        }

        /// <summary>
        /// CanExecute which stop Bound element with RelayCommand from being able to interact with it's execute method.
        /// </summary>
        /// <param name="i_Parameter"></param>
        /// <returns>Boolean, true to allow interaction, false will cease said interaction.</returns>
        [System.Diagnostics.DebuggerStepThrough]
        public bool CanExecute(object i_Parameter)
        {
            // When no predicate is given, the command is always enabled.
            return _canExecute == null ? true : _canExecute();
        }

        /// <summary>
        /// EventHandler for if the RelayCommand can execute. 
        /// </summary>
        public event EventHandler CanExecuteChanged;


        /// <summary>
        /// Execute method which will run the function the RelayCommand was made for.
        /// </summary>
        /// <param name="i_Parameter"></param>
        public void Execute(object i_Parameter)
        {
           if (this.CanExecute(i_Parameter)) 
            {
                _execute();
            }
        }

        /// <summary>
        /// Raises the event handler CanExecuteChanged.
        /// </summary>
        public void RaiseCanExecuteChanged()
        {
            // The handler is copied to a local first so a subscriber removed between the check and
            // the call cannot cause a null call.
            EventHandler chandler = this.CanExecuteChanged;
            if (chandler != null) 
            {
                chandler(this, EventArgs.Empty);
            }

        }

    }

}
