/*
 * Renames the selected item through its parent service. It first reads the service's products and
 * rejects a new name that another product already uses, ignoring case. On success the node shows
 * the new name. On failure the node's old name is restored, editing ends and the service's message
 * is shown. Wire supplies the navigation service; the command is always enabled.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using Cannoli.Services.MessageBox;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using CyteTix.Interfaces;
using CyteTix.Properties;

namespace CyteTix.Views.DetailsView.Commands
{
    public class UpdateNodeNameCommand : IRelayCanExecuteParamCommand<string>, IUpdateNodeNameCommand
    {
        private readonly IHoneycombContainer _container;
        private INavigationService _navigationService;
        private readonly MessageBoxService _messageBoxService;

        public DetailsViewModel ViewModel { get; set; }

        public UpdateNodeNameCommand(IHoneycombContainer i_Container, MessageBoxService i_MessageBoxService)
        {
            _container = i_Container;
            _messageBoxService = i_MessageBoxService;
        }

        #region IUpdateNodeNameCommand

        public async void ExecuteCommand(string i_NewName)
        {
            //Check for null, since we don't update the UI when we are loading or busy, the update could be called when the user has nothing selected
            var workingItem = _navigationService?.SelectedItem;
            if (workingItem?.GetParentService() == null) return;

            if (!(_navigationService?.SelectedItem?.GetParentService() is IServiceCRUDable workingParentService)) return;

            workingItem.IsBusy = true;
            try
            {
                // Runs off the UI thread; Item1 holds the products the service returned.
                var files = await Task.Run(async () => await workingParentService.Read<IProduct>(_container.SecurityTokens));

                var update = workingItem.Current;
                // Returning here still runs the finally block, which clears IsBusy.
                if (update == null) return;

                var originalName = update.Name;

                // Example: renaming "Alpha" to "beta" while "Beta" exists is rejected. A product
                // whose name exactly equals the original name is skipped, and a new name exactly
                // equal to the original never conflicts.
                if (files.Item1.Any(i_Product => (!i_Product.Name.Equals(originalName)) && (i_Product.Name.Equals(i_NewName, StringComparison.InvariantCultureIgnoreCase)) && (!i_NewName.Equals(originalName))))
                {
                    _messageBoxService.ShowWarning(string.Format(Resources.DetailsView_EditProductNameExists, i_NewName));
                    return;
                }

                // The name is set on the item's model before it is sent to the service as the
                // update.
                update.Name = i_NewName;
                
                //Run on a different thread so as to not lock up the gui
                var result = await Task.Run(async () => await workingParentService.Update(_container.SecurityTokens, update));

                if (result.Item1)
                {
                    // Item1 is the success flag; on success only the node's display name is set
                    // here.
                    workingItem.Name = i_NewName;
                }
                else
                {
                    //Revert to orginal state if error
                    workingItem.Name = originalName;
                    // Ends edit mode only on failure, after restoring the original name, then
                    // shows the service's message.
                    workingItem.IsEditing = false;
                    _messageBoxService.Show(result.Item2);
                }
            }
            finally
            {
                workingItem.IsBusy = false;
            }
        }

        public bool CanExecuteCommand(string i_NewName)
        {
            // Always enabled, so the null checks in ExecuteCommand guard the rename.
            return true;
        }

        #endregion IUpdateNodeNameCommand

        #region IWireable

        public IRelayCommand<string> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as DetailsViewModel;

            if (ViewModel != null)
            {
                _navigationService = ViewModel.NavigationService;
            }

            return new RelayCommand<string>(ExecuteCommand, CanExecuteCommand);
        }

        #endregion IWireable
    }
}
