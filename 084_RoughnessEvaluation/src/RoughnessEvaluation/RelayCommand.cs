/*
 * Implements ICommand by wrapping an action and an optional predicate. Execute runs the action
 * only when CanExecute allows it. CanExecuteChanged fires only when RaiseCanExecuteChanged is
 * called.
 */
using System;
using System.Diagnostics;
using System.Windows.Input;

namespace RoughnessEvaluation
{
  public class RelayCommand : ICommand
  {
    private readonly Action _execute = null;
    private readonly Func<bool> _canExecute = null;

    public RelayCommand(Action i_Execute) : this(i_Execute, null) { }


    public RelayCommand(Action i_Execute, Func<bool> i_CanExecute)
    {
      if (i_Execute == null)
      {
        throw new ArgumentNullException("i_Execute");
      }
      _execute = i_Execute;
      _canExecute = i_CanExecute;
    }

    public event EventHandler CanExecuteChanged;

    [DebuggerStepThrough]
    public bool CanExecute(object i_Parameter)
    {
      // A null predicate means the command is always executable. The command parameter is ignored
      // throughout.
      return (_canExecute == null ? true : _canExecute());
    }

    public void Execute(object i_Parameter)
    {
      if (CanExecute(i_Parameter))
      {
        _execute();
      }
    }

    public void RaiseCanExecuteChanged()
    {
      if (CanExecuteChanged != null)
        CanExecuteChanged(this, EventArgs.Empty);
    }
  }
}
