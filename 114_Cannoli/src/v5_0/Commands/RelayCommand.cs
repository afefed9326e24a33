using System;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.Commands;

namespace Cannoli.v5_0.Commands
{
    /// <summary>
    /// A command whose sole purpose is to relay its functionality to other objects by invoking delegates. The default return value for the CanExecute method is 'true'. This class does not allow you to accept command parameters in the Execute and CanExecute callback methods.
    /// </summary>
    public class RelayCommand : IRelayCommand
    {
        private readonly Action _execute;

        private readonly Func<bool>? _canExecute;

        /// <summary>
        /// Initializes a new instance of the <see cref="RelayCommand"/> class that can always execute.
        /// </summary>
        /// <param name="i_Execute">The execution logic.</param>
        /// <exception cref="System.ArgumentNullException">if the execute argument is null.</exception>
        public RelayCommand(Action i_Execute)
            : this(i_Execute, null)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="RelayCommand"/> class.
        /// </summary>
        /// <param name="i_Execute">The execution logic.</param>
        /// <param name="i_CanExecute">The execution status logic.</param>
        /// <exception cref="System.ArgumentNullException">If the execute argument is null.</exception>
        public RelayCommand(Action i_Execute, Func<bool>? i_CanExecute)
        {
            // A null action is rejected at construction, so Execute never needs to check it.
            _execute = i_Execute ?? throw new ArgumentNullException(nameof(i_Execute));
            _canExecute = i_CanExecute;
        }

        /// <summary>
        /// Occurs when can execute is changed.
        /// </summary>
        public event EventHandler? CanExecuteChanged;

        /// <summary>
        /// Raises can execute changed on the UI thread
        /// </summary>
        public void RaiseCanExecuteChanged()
        {
            // The event is raised on the caller's thread, whereas the generic command posts it
            // through the dispatcher helper.
            CanExecuteChanged?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        ///  Defines the method that determines whether the command can execute in its current state.
        /// </summary>
        /// <param name="i_Parameter">unused parameter.</param>
        /// <returns>
        /// True if this command can be executed; otherwise, false.
        /// </returns>
        [System.Diagnostics.DebuggerStepThrough]
        public bool CanExecute(object? i_Parameter)
        {
            // With no predicate, the command can always execute.
            return _canExecute == null || _canExecute();
        }

        /// <summary>
        ///  Defines the method to be called when the command is invoked.
        /// </summary>
        /// <param name="i_Parameter">unused parameter.</param>
        public void Execute(object? i_Parameter)
        {
            // Execute checks CanExecute again, so calling it directly while disabled does nothing.
            if (CanExecute(i_Parameter))
            {
                _execute();
            }
        }
    }

    /// <summary>
    /// A command whose sole purpose is to relay its functionality to other objects by invoking delegates. The default return value for the CanExecute method is 'true'. This class allows you to accept command parameters in the Execute and CanExecute callback methods.
    /// </summary>
    /// <typeparam name="T">The type parameter.</typeparam>
    public class RelayCommand<T> : IRelayCommand<T> where T : class
    {
        private readonly Action<T> _execute;

        private readonly Func<T, bool>? _canExecute;

        /// <summary>
        /// Initializes a new instance of the <see cref="RelayCommand{T}"/> class that can always execute.
        /// </summary>
        /// <param name="i_Execute">The execution logic.</param>
        /// <exception cref="System.ArgumentNullException">if the execute argument is null.</exception>
        public RelayCommand(Action<T> i_Execute)
            : this(i_Execute, null)
        {
        }

        /// <summary>
        /// A static field in a generic class exists once per closed type, so each T resolves its
        /// own helper once.
        /// </summary>
        private static readonly IDispatcherHelper _dispatcher;
        static RelayCommand()
        {
            try
            {
                // If the helper cannot be resolved, a standalone one is built. Initialize runs
                // first, then IsInUnitTest clears the dispatcher again, so the fallback runs work
                // on the calling thread or the thread pool. These settings are static and apply to
                // every DispatcherHelper.
                _dispatcher = IoC.Current.Container.GetInstance<IDispatcherHelper>();
            }
            catch
            {
                DispatcherHelper.Initialize();
                // Logging is switched off before building a helper with a null logger, because the
                // trace path would otherwise call into it.
                DispatcherHelper.EnableLogging = false;
                DispatcherHelper.IsInUnitTest = true;
                _dispatcher = new DispatcherHelper(null);
            }
        }
        /// <summary>
        /// An empty handler is attached from the start, so the event is never null.
        /// </summary>
        public event EventHandler? CanExecuteChanged = (s, e) => { };
        /// <summary>
        /// Initializes a new instance of the <see cref="RelayCommand{T}"/> class.
        /// </summary>
        /// <param name="i_Execute">The execution logic.</param>
        /// <param name="i_CanExecute">The execution status logic.</param>
        /// <exception cref="System.ArgumentNullException">If the execute argument is null.</exception>
        public RelayCommand(Action<T> i_Execute, Func<T, bool>? i_CanExecute)
        {
            _execute = i_Execute ?? throw new ArgumentNullException(nameof(i_Execute));
            _canExecute = i_CanExecute;
        }

        /// <summary>
        /// Raises can execute changed on the UI thread
        /// </summary>
        public void RaiseCanExecuteChanged()
        {
            // Raised asynchronously through the helper: on the UI dispatcher when one is set,
            // otherwise on a thread-pool thread.
            _dispatcher.BeginInvoke(() => CanExecuteChanged?.Invoke(this, EventArgs.Empty));
        }

        /// <summary>
        ///  Defines the method that determines whether the command can execute in its current state.
        /// </summary>
        /// <param name="i_Parameter">Data used by the command.  If the command does not require data to be passed, this object can be set to unused parameter. as a null reference.</param>
        /// <returns>
        /// True if this command can be executed; otherwise, false.
        /// </returns>
        public bool CanExecute(object? i_Parameter)
        {
            // A parameter that is null or not a T reaches the predicate as null, so the predicate
            // has to accept null.
            return _canExecute == null || _canExecute((i_Parameter as T));
        }

        /// <summary>
        ///  Defines the method to be called when the command is invoked.
        /// </summary>
        /// <param name="i_Parameter">Data used by the command.  If the command does not require data to be passed, this object can be set to unused parameter. as a null reference.</param>
        public void Execute(object? i_Parameter)
        {
            if (CanExecute(i_Parameter))
            {
                // The same cast applies here: a parameter that is not a T reaches the action as
                // null; the "!" does not prevent that.
                _execute.Invoke((i_Parameter as T)!);
            }
        }
    }
}
