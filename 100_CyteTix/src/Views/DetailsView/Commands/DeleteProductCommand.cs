/*
 * Deletes the selected node's item through its parent service after a yes/no confirmation, then
 * refreshes the navigation tree. Wire must run first because it supplies the navigation service;
 * without it, execution returns at once. The item is marked busy from confirmation until the
 * delete and refresh finish or fail. A delete permission check on the parent's security decides
 * whether the command is enabled.
 */
using System;
using System.Threading.Tasks;
using System.Windows;
using Cannoli.Services.MessageBox;
using Cannoli.Services.MessageBox.Types;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using Cannoli.v5_0.Interfaces.Views;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using CyteTix.Interfaces;
using CyteTix.Properties;

namespace CyteTix.Views.DetailsView.Commands
{
    public class DeleteProductCommand : IRelayCanExecuteCommand, IDeleteProductCommand
    {
        private readonly IHoneycombContainer _container;
        private readonly MessageBoxService _messageBoxService;
        /// <summary>
        /// Set only by Wire, and only when the view model is a DetailsViewModel.
        /// </summary>
        private INavigationService _navigationService;

        public DetailsViewModel ViewModel { get; set; }

        public DeleteProductCommand(IHoneycombContainer i_Container, MessageBoxService i_MessageBoxService)
        {
            _container = i_Container;
            _messageBoxService = i_MessageBoxService;
        }

        #region IDeleteProductCommand

        public async void ExecuteCommand()
        {
            //Check for null, since we don't update the UI when we are loading or busy, the delete could be called when the user has nothing selected
            var workingItem = _navigationService?.SelectedItem;
            // An item without a parent service, or whose parent cannot do CRUD operations, is
            // ignored without a message.
            if (workingItem?.GetParentService() == null) return;

            if (!(_navigationService?.SelectedItem?.GetParentService() is IServiceCRUDable workingParentService)) return;

            // An unnamed item gets a warning instead of a confirmation prompt.
            if (workingItem.Name == null)
            {
                _messageBoxService.ShowWarning(Resources.DetailsView_DeleteProductWarning_Message, Resources.DetailsView_DeleteProductWarning_Caption);
                return;
            }

            // The item's name is inserted into the confirmation text.
            var message = string.Format(Resources.DetailsView_DeleteProductCommand_Generic, workingItem.Name);

            if (_messageBoxService.ShowYesNo(message) != DialogResults.Yes) return;

            // Set only after the user confirms. The finally block clears it whether the delete
            // succeeds, fails or throws.
            workingItem.IsBusy = true;

            try
            {
                //Run on a different thread so as to not lock up the gui
                var result = await Task.Run(async () =>
                    await workingParentService.Delete(_container.SecurityTokens, workingItem.Current));

                // Item1 is the success flag and Item2 the service's message. A failure message is
                // shown only when it is non-empty.
                if (result.Item1)
                {
                    if (_navigationService != null)
                    {
                        // Clears the selection first so nothing still points at the deleted item.
                        _navigationService.SelectedItem = null;
                        // If the navigated node still has children it is refreshed in place.
                        // Otherwise the parent is refreshed and becomes the navigated node, moving
                        // the view up one level.
                        if (_navigationService.NavigatedNode.HasChildren)
                        {
                            await _navigationService.RefreshNode(_navigationService.NavigatedNode);
                        }
                        else
                        {
                            await _navigationService.RefreshNode(_navigationService.NavigatedNode.Parent);
                            await _navigationService.Navigate(_navigationService.NavigatedNode.Parent);
                        }
                    }
                }
                else
                {
                    if (!string.IsNullOrEmpty(result.Item2))
                    {
                        _messageBoxService.ShowWarning(result.Item2);
                    }
                }
            }

            catch (Exception)
            {
                // An exception from the delete or the refresh shows a generic warning; the
                // exception details are not shown or logged.
                _messageBoxService.ShowWarning(Resources.DetailsView_DeleteProductWarning_Caption, Resources.DetailsView_DeleteProductWarning_Caption);
            }
            finally
            {
                workingItem.IsBusy = false;
            }
        }

        public bool CanExecuteCommand()
        {
            // With a selection but no security parent the command stays enabled; with a security
            // parent the Delete permission on measurement routines decides.
            var perm = _navigationService?.SelectedItem != null;
            if (_navigationService?.SelectedItem?.GetParentService() is IServiceSecurity parent)
            {
                perm = parent.IsAllowableActivity(_container.SecurityTokens, PermissionFactory<Delete, IFileMeasurementRoutine>.Get());
            }
            return perm;
        }

        #endregion IDeleteProductCommand

        #region IWireable

        public IRelayCommand Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as DetailsViewModel;

            // A non-DetailsViewModel leaves the navigation service unset, so the command stays
            // disabled.
            if (ViewModel != null)
            {
                _navigationService = ViewModel.NavigationService;
            }

            return new RelayCommand(ExecuteCommand, CanExecuteCommand);
        }

        #endregion IWireable
    }
}
