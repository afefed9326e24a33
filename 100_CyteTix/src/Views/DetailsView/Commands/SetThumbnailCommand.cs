/*
 * Replaces the thumbnail of a file, container or product node. The user picks an image in a file
 * dialog, and the file is uploaded through the node's parent service. The node then reloads its
 * thumbnail and a telemetry event is recorded. CanExecuteCommand decides enablement from the
 * current selection and admin status, and also sets the view model's tooltip to explain the
 * result. Wire must run first, because it provides both the view model and the navigation manager.
 */
using Cannoli.Services;
using Cannoli.Services.MessageBox;
using Cannoli.Services.Services;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_2.Analytics;
using CyteTix.Interfaces;
using CyteTix.Models;
using CyteTix.Properties;
using NLog;
using System;

namespace CyteTix.Views.DetailsView.Commands
{
    public class SetThumbnailCommand : IRelayCanExecuteParamCommand<TreeNode>, ISetThumbnailCommand
    {
        private readonly IHoneycombContainer _container;
        private readonly MessageBoxService _messageBoxService;
        private readonly IMediator _mediator;
        private readonly ITelemetryClient _telemetryClient;

        private readonly Logger _logger = LogManager.GetCurrentClassLogger();

        #region Properties

        /// <summary>
        /// Set by Wire from the same DetailsViewModel, which also serves as the navigation manager.
        /// </summary>
        private INavigationManager NavigationManager { get; set; }

        public DetailsViewModel ViewModel { get; set; }

        #endregion Properties

        #region Constructor

        public SetThumbnailCommand(IHoneycombContainer i_Container, MessageBoxService i_MessageBoxService, IMediator i_Mediator, ITelemetryClient i_TelemetryClient)
        {
            _container = i_Container;
            _messageBoxService = i_MessageBoxService;
            _mediator = i_Mediator;
            _telemetryClient = i_TelemetryClient;
        }

        #endregion Constructor

        #region ISetThumbnailCommand

        public async void ExecuteCommand(TreeNode i_Obj)
        {
            IServiceCRUDable service = i_Obj.GetParentService();
            // Returns silently when the parameter node's parent service cannot update thumbnails.
            if (!(service is IServiceThumbnailUpdate serviceThumbNail)) return;

            var fileBrowser = new WPFOpenFileService()
            {
                Filter = Resources.DetailsView_ThumbnailCommand_ImageFiles_Filter
            };

            // ShowDialog returns a nullable bool, so both cancel (false) and null stop here.
            if (fileBrowser.ShowDialog(WindowService.GetOwnerWindow()) != true) return;

            try
            {
                await
                    serviceThumbNail.UpdateThumbnail(_container.SecurityTokens, i_Obj.Current, fileBrowser.FileName);
                await i_Obj.RefreshThumbnail();

                // Recorded only after both the upload and the refresh succeed.
                _telemetryClient.TrackEvent("ThumbnailChangedEvent");
            }
            catch (Exception e)
            {
                // Any failure in the upload or the refresh shows the not-supported message and
                // logs the exception.
                _messageBoxService.ShowError(Resources.DetailsView_Service_DoesNotSupportThumbnail);
                _logger.Error(e, e.Message);
            }
        }

        /// <summary>
        /// Ignores its parameter and checks the navigation service's selected item instead.
        /// </summary>
        public bool CanExecuteCommand(TreeNode i_Obj)
        {
            TreeNode node = NavigationManager?.NavigationService?.SelectedItem;
            DetailsViewModel vm = ViewModel;

            // With no view model it returns false and leaves the tooltip unchanged.
            if (vm == null) return false;

            // Three outcomes: a supported node with an admin is enabled; a supported node without
            // an admin gets the admin-only tooltip; anything else gets the not-supported tooltip.
            if (node?.GetParentService() is IServiceThumbnailUpdate &&
                (node.Current is IFile || node.Current is IContainer || node.Current is IProduct))
            {
                // Non-admins should not be able to edit thumbnail.
                if (vm.IsAdmin)
                {
                    vm.ChangeThumbnailTooltip = Resources.DetailsView_ChangeThumbnail_Tooltip;
                    return true;
                }
                else
                {
                    vm.ChangeThumbnailTooltip = Resources.GeneralOptionsView_AdminOnly;
                    return false;
                }
            }

            vm.ChangeThumbnailTooltip = Resources.DetailsView_ChangeThumbnail_NotSupported;
            return false;
        }

        #endregion ISetThumbnailCommand

        #region IWireable

        public IRelayCommand<TreeNode> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as DetailsViewModel;
            NavigationManager = ViewModel;
            return new RelayCommand<TreeNode>(ExecuteCommand, CanExecuteCommand);
        }

        #endregion IWireable
    }
}
