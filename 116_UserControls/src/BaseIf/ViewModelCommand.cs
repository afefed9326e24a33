/*
 * Provides two ICommand implementations built from delegates. ViewModelCommand works on
 * IViewModelData: it casts each parameter with as, runs the supplied action, and adds GetExecute,
 * which maps a string id to data through an optional lookup. ViewModelRelayCommand takes plain
 * object parameters, as used by ViewModelBase's load and unload commands bound from XAML. Both
 * forward CanExecuteChanged to CommandManager.RequerySuggested, so WPF re-queries CanExecute on
 * its own.
 */
using Cannoli.v5_0.Interfaces.Commands;
using System;

namespace UserControls.BaseIf
{
    internal class ViewModelCommand : IViewModelCommand
    {
        public event EventHandler CanExecuteChanged
        {
            add { System.Windows.Input.CommandManager.RequerySuggested += value; }
            remove { System.Windows.Input.CommandManager.RequerySuggested -= value; }
        }

        public ViewModelCommand(Action<IViewModelData> funcExecute, Func<IViewModelData, bool> funcCanExecute, Func<string, IViewModelData> funcGetExecute = null)
        {
            ActionExecute = funcExecute;
            FuncCanExecute = funcCanExecute;
            FuncGetExecute = funcGetExecute;
        }

        public void Execute(object data)
        {
            // A parameter that is not IViewModelData, such as a string from XAML, reaches the
            // action as null.
            ActionExecute(data as IViewModelData);
        }

        public bool CanExecute(object data)
        {
            // No predicate means always enabled; with one, a parameter that is not IViewModelData
            // is tested as null.
            return FuncCanExecute?.Invoke(data as IViewModelData) ?? true;
        }

        /// <summary>
        /// Empty because enablement is refreshed through RequerySuggested, not from this method.
        /// </summary>
        public void RaiseCanExecuteChanged()
        {
        }

        public IViewModelData GetExecute(string id)
        {
            // Without a lookup, every id yields null.
            if (FuncGetExecute == null)
            {
                return null;
            }
            return FuncGetExecute(id);
        }

        #region Action
        private Action<IViewModelData> ActionExecute { get; set; }
        #endregion

        #region Func
        private Func<IViewModelData, bool> FuncCanExecute { get; set; }
        private Func<string, IViewModelData> FuncGetExecute { get; set; }
        #endregion
    }

    /// <summary>
    /// ViewModel RelayCommand; Can be used in XAML
    /// </summary>
    public class ViewModelRelayCommand : System.Windows.Input.ICommand
    {
        public event EventHandler CanExecuteChanged
        {
            add { System.Windows.Input.CommandManager.RequerySuggested += value; }
            remove { System.Windows.Input.CommandManager.RequerySuggested -= value; }
        }

        public ViewModelRelayCommand(Action<object> execute, Func<object, bool> canExecute = null)
        {
            ActionExecute = execute;
            FuncCanExecute = canExecute;
        }

        public bool CanExecute(object parameter)
        {
            return FuncCanExecute?.Invoke(parameter) ?? true;
        }

        public void Execute(object parameter)
        {
            ActionExecute(parameter);
        }

        #region Action
        private Action<object> ActionExecute; 
        #endregion

        #region Func
        private Func<object, bool> FuncCanExecute; 
        #endregion
    }
}
