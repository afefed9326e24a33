/*
 * Removes the value option passed as parameter from its parent trace and keeps a default in place
 * afterwards.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;

namespace TraceFieldView.Views.MainView.Commands
{
  public class DeleteValueOptionCommand : IDeleteValueOptionCommand, IRelayCanExecuteParamCommand<object>
  {
    public IViewModel ViewModel { get; set; }

    public DeleteValueOptionCommand()
    {
    }

    public void ExecuteCommand(object i_obj)
    {
      var tvo = i_obj as TraceValueOption;
      var trace = tvo.Parent;

      // The value type is held aside and set to TypeNone while the option's Value is set to "0",
      // then put back before the option is removed.
      var tempType = trace.ValueSettings.ValueType;

      trace.ValueSettings.ValueType = TraceValueSettings.ValueTypeEnum.TypeNone;
      tvo.Value = "0";

      trace.ValueSettings.ValueType = tempType;

      trace.ValueOptions.Remove(tvo);
      // The first remaining option is promoted; the removed option keeps its own IsDefault flag.
      if(tvo.IsDefault && trace.ValueOptions.Count > 0)
      {
        // Only applies when at least one option remains.
        var newDefault = trace.ValueOptions[0];
        trace.DefaultOption = newDefault;
        newDefault.IsDefault = true;
      }

    }

    public bool CanExecuteCommand(object i_obj)
    {
      return true;
    }

    public IRelayCommand<object> Wire(IViewModel i_Vm)
    {
      ViewModel = i_Vm as MainViewModel;
      return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
    }
  }
}
