/*
 * Accept command for the trace editor; running it invokes the service's OK callback when one is
 * assigned.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using PcDmisShared.Properties;
using TraceFieldView.Services;

namespace TraceFieldView.Views.MainView.Commands
{
  public class AcceptCommand : IAcceptCommand, IRelayCanExecuteParamCommand<object>
  {
    public MainViewModel ViewModel { get; set; }

    public AcceptCommand()
    {
    }

    public void ExecuteCommand(object i_obj)
    {
      TraceFieldViewService.Instance.DialogOkEvent?.Invoke();
    }

    public bool CanExecuteCommand(object i_obj)
    {
      // Enabled only when the current trace has a non-empty name and a data source is selected;
      // index -1 means no selection.
      return  !string.IsNullOrEmpty(ViewModel.CurrentTrace?.Name) 
               && ViewModel.DataSourceSelectedIndex > -1 ;
    }

    public IRelayCommand<object> Wire(IViewModel i_Vm)
    {
      // Must be wired before CanExecute runs, since the check reads ViewModel.
      ViewModel = i_Vm as MainViewModel;
      return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
    }
  }
}
