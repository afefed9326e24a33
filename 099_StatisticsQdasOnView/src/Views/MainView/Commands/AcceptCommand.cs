/*
 * Accept button logic for the main dialog. Wire stores the view model and returns a relay command.
 * The command is enabled only while both the catalog name and the configuration name are
 * non-empty, and it invokes the service's DialogOkEvent when run.
 */
using StatisticsQdasOnView.Services;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Runtime.CompilerServices;

namespace StatisticsQdasOnView.Views.MainView.Commands
{
    public class AcceptCommand : IAcceptCommand, IRelayCanExecuteParamCommand<object>
    {
        public void ExecuteCommand(object i_obj)
        {
            StatOnQdasViewService.Instance.DialogOkEvent?.Invoke();
        }

        public bool CanExecuteCommand(object i_obj)
        {
            return !string.IsNullOrEmpty(ViewModel.QdasCatalogFileName)
                    && !string.IsNullOrEmpty(ViewModel.QdasConfigurationFileName);
        }

        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            // Wire must run before CanExecuteCommand. Any other view model type leaves ViewModel
            // null.
            ViewModel = i_Vm as MainViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }

        public MainViewModel ViewModel { get; set; }
    }
}
