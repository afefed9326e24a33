/*
 * Opens the value settings dialog for the current trace as a modal child of the main window.
 */
using TraceFieldView.Views.TraceValuleSettingsWindow;
using TraceFieldView.Views.TraceValuleSettingsWindow.Commands;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace TraceFieldView.Views.MainView.Commands
{
  public class GotoValueSettingsWindowCommand : IValueSettingsWindowCommand, IRelayCanExecuteParamCommand<object>
  {
    public MainViewModel ViewModel { get; set; }

    public GotoValueSettingsWindowCommand()
    {
    }

    public void ExecuteCommand(object i_obj)
    {
      // A new settings view model is built on each run, with its own accept command wired to it,
      // and stored on the main model.
      ViewModel.ValueSettingsViewModel = new TraceValuleSettingsViewModel(new TraceValuleSettingsWindow.Commands.AcceptCommand(), ViewModel);
      // Settings are editable unless the data source is Qdas.
      ViewModel.ValueSettingsViewModel.SettingsEditable = (ViewModel.CurrentDataSource != DataSourceEnum.Qdas);
      TraceValuleSettingsWindow.TraceValuleSettingsWindow window = new TraceValuleSettingsWindow.TraceValuleSettingsWindow(ViewModel.ValueSettingsViewModel);
      window.Owner = ViewModel.MainWindow;
      // Blocks until the dialog closes; changes reach the trace only through the dialog's accept
      // command.
      window.ShowDialog();
    }

    public bool CanExecuteCommand(object i_obj)
    {
      // Disabled while no trace is selected, since the dialog reads that trace's settings.
      return ViewModel.CurrentTrace != null;
    }

    public IRelayCommand<object> Wire(IViewModel i_Vm)
    {
      ViewModel = i_Vm as MainViewModel;
      return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
    }
  }
}
