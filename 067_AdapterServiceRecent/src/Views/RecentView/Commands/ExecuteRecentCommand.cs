/*
 * Runs a recent entry again by resolving it to the node it names and publishing that node on the
 * global application state channel. Wire stores the owning RecentViewModel and returns a relay
 * command built from ExecuteCommand and CanExecuteCommand. When the node can no longer be read,
 * the user is asked whether to drop the entry, and the removal goes through the view model's
 * RecentExecutedFiles.
 */
using System.Collections.Generic;
using System.Linq;
using Adapter.Service.Recent.Models;
using Adapter.Service.Recent.Properties;
using Adapter.Service.Recent.Views.RecentView.Design;
using Cannoli.Services.MessageBox;
using Cannoli.Services.MessageBox.Types;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.EventPublishers;
using Honeycomb.Sdk.v1_0.Adapter.Events;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Adapter.Service.Recent.Views.RecentView.Commands
{
    public class ExecuteRecentCommand : DynamicViewModelBase, IExecuteRecentCommand, IApplicationStatePublisher, IAdapterEventChannelPublisher
    {
        private readonly IHoneycombContainer _container;
        private readonly MessageBoxService _messageBoxService;

        public RecentViewModel ViewModel { get; set; }

        public string Identity { get; } = "Recent Executecommand";

        public ChannelProvider ChannelProvider { get; } = new ChannelProvider();

        public ExecuteRecentCommand(IHoneycombContainer i_Container, MessageBoxService i_MessageBoxService)
        {
            _container = i_Container;
            _messageBoxService = i_MessageBoxService;
        }

        public async void ExecuteCommand(object i_Obj)
        {
            var executionPayloadNodes = new List<INode>();
            var services = _container.Services.OfType<IServiceCRUDable>().ToArray();
            // The no-adapter message is shown for any argument, before checking that it is a
            // recent item; other argument types otherwise do nothing.
            if (!services.Any())
            {
                _messageBoxService.Show(Resources.ExecuteRecentCommand_NoRegisteredAdapters);
                return;
            }

            if (i_Obj is RecentExecutedItem recExecItem)
            {
                INode parentNode = null;
                // The owning service is matched by its Identity against the entry's ServiceId;
                // with no match the node stays null and the entry counts as invalid.
                var parentService = services.FirstOrDefault(i_Service => i_Service.Identity.Equals(recExecItem.ServiceId));
                if (parentService != null)
                    parentNode = await parentService.ReadFromUniqueIdentifier(_container.SecurityTokens, recExecItem.UID);

                if (parentNode != null)
                    executionPayloadNodes.Add(parentNode);
                else
                {
                    // Answering Yes removes the entry, which also saves the list; either answer
                    // ends the command without publishing.
                    var res = _messageBoxService.ShowYesNo(
                        string.Format(Resources.ExecuteRecentCommand_ExecuteCommand_TheRecentItemIsNoLongerValid,
                            recExecItem.Name));
                    if (res == DialogResults.No)
                        return;

                    // Relies on Wire having set ViewModel.
                    ViewModel.RecentExecutedFiles.Remove(recExecItem);
                    return;
                }

                // The payload holds only the one resolved node, and the channel is disposed once
                // publishing completes.
                using (var channel = new GlobalEventChannel<IApplicationStatePublisher>(this))
                {
                    await channel.PublishAsync(this, executionPayloadNodes.AsTask<IList<INode>>());
                }
            }
        }

        /// <summary>
        /// Non-items give false. Items from a service with security checks depend on the Execute
        /// permission for file measurement routines, and other items are always allowed.
        /// </summary>
        public bool CanExecuteCommand(object i_Obj)
        {
            var ret = false;
            if (i_Obj is RecentExecutedItem item)
            {

                if (item.ParentService is IServiceSecurity casting)
                {
                    return casting.IsAllowableActivity(_container.SecurityTokens,
                        PermissionFactory<Execute, IFileMeasurementRoutine>.Get());
                }

                ret = true;
            }

            return ret;
        }

        /// <summary>
        /// Both overloads behave the same; a view model that is not a RecentViewModel leaves
        /// ViewModel null.
        /// </summary>
        public IRelayCommand<object> Wire(IViewModel i_Vm)
        {
            ViewModel = i_Vm as RecentViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
        public RelayCommand<object> Wire(DynamicViewModelBase i_Vm)
        {
            ViewModel = i_Vm as RecentViewModel;
            return new RelayCommand<object>(ExecuteCommand, CanExecuteCommand);
        }
    }
}
