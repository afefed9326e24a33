/*
 * Accept command of the value settings dialog: writes the dialog's edited settings back into the
 * current trace.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using TraceFieldView.Views.MainView;

namespace TraceFieldView.Views.TraceValuleSettingsWindow.Commands
{
  public class AcceptCommand : IAcceptCommand, IRelayCanExecuteParamCommand<object>
  {
    public TraceValuleSettingsViewModel ViewModel { get; set; }

    public AcceptCommand()
    {
    }

    public void ExecuteCommand(object i_obj)
    {
      // Copies field by field into the trace's existing settings object, so anything holding a
      // reference to it sees the change.
      ViewModel.ParentViewModel.CurrentTrace.ValueSettings.CopySettingsFrom(ViewModel.ValueSettings);
      // Each option re-announces Value so bindings re-read it under the new rules.
      foreach(TraceValueOption option in ViewModel.ParentViewModel.CurrentTrace.ValueOptions)
      {
        option.RaisePropertyChanged(nameof(TraceValueOption.Value));
      }

    }

    public bool CanExecuteCommand(object i_obj)
    {
      return true;
    }

    public IRelayCommand<object> Wire(IViewModel i_Vm)
    {
      ViewModel = i_Vm as TraceValuleSettingsViewModel;
      return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
    }
  }
}
