/*
 * Adds a new value option to the trace passed as command parameter, seeding its text with a
 * placeholder that fits the trace's value type.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;
using ManagedUtilities;
using PcDmisShared.Properties;

namespace TraceFieldView.Views.MainView.Commands
{
  public class AddValueOptionCommand : IAddValueOptionCommand, IRelayCanExecuteParamCommand<object>
  {
    public IViewModel ViewModel { get; set; }

    public AddValueOptionCommand()
    {
    }

    public void ExecuteCommand(object i_obj)
    {
      var trace = i_obj as Trace;
      // A parameter that is not a Trace makes the command do nothing.
      if (trace == null)
      {
        return;
      }

      // Parent is set before Value, so placeholders pass through the trace's upper-case rule, e.g.
      // "NewValue" is stored as "NEWVALUE".
      TraceValueOption newOption = new TraceValueOption() { Parent = trace };
      switch (trace.ValueSettings.ValueType)
      {
        case TraceValueSettings.ValueTypeEnum.AlphaNumeric:
          newOption.Value = "NewValue";
          break;
        case TraceValueSettings.ValueTypeEnum.Float:
          newOption.Value = "0.0";
          break;
        case TraceValueSettings.ValueTypeEnum.Integer:
          newOption.Value = "0";
          break;
        case TraceValueSettings.ValueTypeEnum.DateTime:
          newOption.Value = DateTime.Now.ToString(StringUtility.dateFormat);
          break;
        // TypeNone, FileName and SpecialCoding all use the resource placeholder.
        default:
          newOption.Value = Resources.NewValue;
          break;
      }
      trace.ValueOptions.Add(newOption);

      // When the list grows from one to two options, the first option re-announces its Value so
      // bindings on it refresh.
      if (trace.ValueOptions.Count == 2)
      {
        trace.ValueOptions[0].RaisePropertyChanged(nameof(TraceValueOption.Value));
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
