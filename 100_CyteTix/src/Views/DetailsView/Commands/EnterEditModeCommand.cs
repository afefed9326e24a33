/*
 * Puts the selected item into edit mode by setting its IsEditing flag. Enablement follows the same
 * rule as deleting, except that a security parent is asked for Create permission on measurement
 * routines. Wire supplies the navigation service, so it must run first.
 */
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using CyteTix.Interfaces;

namespace CyteTix.Views.DetailsView.Commands
{
    public class EnterEditModeCommand : IRelayCanExecuteCommand, IEnterEditModeCommand
    {
        private readonly IHoneycombContainer _container;

        public DetailsViewModel ViewModel { get; set; }
        private INavigationService _navigationService;

        public EnterEditModeCommand(IHoneycombContainer i_Container)
        {
            _container = i_Container;
        }

        #region IEnterEditModeCommand

        public void ExecuteCommand()
        {
            // Depends on a wired navigation service and a non-null selection, which
            // CanExecuteCommand requires before enabling.
            _navigationService.SelectedItem.IsEditing = true;
        }

        public bool CanExecuteCommand()
        {
            // A selection whose parent has no security interface keeps the command enabled; no
            // selection disables it.
            var perm = _navigationService?.SelectedItem != null;
            if (_navigationService?.SelectedItem?.GetParentService() is IServiceSecurity parent)
            {
                perm = parent.IsAllowableActivity(_container.SecurityTokens, PermissionFactory<Create, IFileMeasurementRoutine>.Get());
            }
            return perm;
        }

        #endregion IEnterEditModeCommand

        #region IWireable

        public IRelayCommand Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as DetailsViewModel;

            if (ViewModel != null)
            {
                _navigationService = ViewModel.NavigationService;
            }

            return new RelayCommand(ExecuteCommand, CanExecuteCommand);
        }

        #endregion IWireable
    }
}
