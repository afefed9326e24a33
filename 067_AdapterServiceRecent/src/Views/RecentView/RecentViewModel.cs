/*
 * Keeps a list of recently used files and shows it, with tile actions for the selected entry. Host
 * open, create and save events, and close events that report a save, go through
 * AddFileToRecentList. That method resolves the file to a node and hands it to UpdateRecentNode,
 * which writes a timestamped entry into RecentExecutedFiles on the dispatcher. Selecting an entry
 * looks up its node in the owning service and rebuilds the action and menu tile collections from
 * the adapters in the container. The container and host are set only by the parameterised
 * constructor, so the parameterless one leaves them null.
 */
using Adapter.Service.Recent.Models;
using Adapter.Service.Recent.Views.RecentView.Commands;
using Cannoli.UniversalSettings;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Execution;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_2.Adapter.Service;
using Honeycomb.Sdk.v1_2.HostApplication;
using Honeycomb.Sdk.v1_2.HostApplication.Events;
using Honeycomb.Shared;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Linq.Expressions;
using System.Threading.Tasks;

namespace Adapter.Service.Recent.Views.RecentView
{
    public class RecentViewModel : DynamicStatusViewModelBase
    {
        private static readonly Logger _logger = LogManager.GetCurrentClassLogger();

        //////////////////////     Properties and Fields   \\\\\\\\\\\\\\\\\\\\\\\\\\\\\\


        private readonly IHoneycombContainer _container;
        private readonly IHostApplication _hostApplication;

        

        /// <summary>
        /// Created by the injected command's Wire method, which is given this view model.
        /// </summary>
        public RelayCommand<object> ExecuteRecentCommand { get; set; }

        public RecentExecutedFiles RecentExecutedFiles
        {
            get { return Get<RecentExecutedFiles>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Filled only by the SelectedRecentExecuted setter, with action items whose
        /// ValidateSelected accepts the selected node.
        /// </summary>
        public ObservableCollection<IEmbeddedTileItem> EmbeddedTileActionItems { get; set; }
        /// <summary>
        /// Receives both settings items and state items that accept the selected node, in that
        /// order for each adapter.
        /// </summary>
        public ObservableCollection<IEmbeddedTileItem> EmbeddedTileMenuItems { get; set; }

        public RecentExecutedItem SelectedRecentExecuted
        {
            get { return Get<RecentExecutedItem>(); }
            set
            {
                // The rebuild runs only when Set reports a change and the new value is non-null,
                // so re-selecting the same entry or clearing the selection leaves the tile
                // collections as they were.
                if (Set(value) && value != null)
                {
                    // Entries not yet loaded refresh their info on a thread-pool task, which is
                    // not awaited, while the node lookup below proceeds.
                    if (!SelectedRecentExecuted.IsLoaded)
                    {
                        Task.Run(() => SelectedRecentExecuted.UpdateInfoFromService(false));
                    }
                    // Blocks on .Result until the parent service resolves the entry's UID to a
                    // node.
                    var node = SelectedRecentExecuted.ParentService.ReadFromUniqueIdentifier(_container.SecurityTokens, SelectedRecentExecuted.UID).Result;
                    if (node == null)
                    {
                        // An unresolved node returns before the collections are cleared, so the
                        // previous entry's tiles stay visible.
                        return;
                    }

                    var embeddedTileItems =
                        GetEmbeddedTileItems<IEmbeddedTileItems>(_container.Adapters);

                    // With no IEmbeddedTileItems adapters, the collections are not cleared and
                    // keep their earlier contents.
                    if (embeddedTileItems.Any())
                    {
                        EmbeddedTileActionItems.Clear();
                        EmbeddedTileMenuItems.Clear();

                        embeddedTileItems.ForEach(i_Items =>
                        {
                            if (i_Items.Items.Any())
                            {
                                i_Items.Items.Where(i_X => i_X is IEmbeddedTileActionItem).ToList()
                                    .ForEach(i_ActItem =>
                                    {
                                        // Each candidate is checked against a one-element list
                                        // holding only the selected node.
                                        if (i_ActItem.ValidateSelected(new List<INode> { node }))
                                        {
                                            EmbeddedTileActionItems.Add(i_ActItem);
                                        }
                                    });

                                i_Items.Items.Where(i_X => i_X is IEmbeddedTileSettingsItem).ToList()
                                    .ForEach(i_ActItem =>
                                    {
                                        if (i_ActItem.ValidateSelected(new List<INode> { node }))
                                        {
                                            EmbeddedTileMenuItems.Add(i_ActItem);
                                        }
                                    });

                                i_Items.Items.Where(i_X => i_X is IEmbeddedTileStateItem).ToList()
                                    .ForEach(i_ActItem =>
                                    {
                                        if (i_ActItem.ValidateSelected(new List<INode> { node }))
                                        {
                                            EmbeddedTileMenuItems.Add(i_ActItem);
                                        }
                                    });
                            }
                        });
                    }
                }
            }
        }

        public bool ThumbnailCropImage
        {
            get { return Get<bool>(); }
            set
            {
                // Stops unless the value changed, so the stored setting is written only on a real
                // change.
                if (!Set(value))
                {
                    return;
                }
                // In design mode there is no settings store to write to.
                if (IsInDesignMode)
                {
                    return;
                }
                Settings.Set(() => ThumbnailCropImage);
            }
        }


        public RecentViewModel()
        {
        }

        public RecentViewModel(IHoneycombContainer i_HoneycombContainer, IExecuteRecentCommand i_ExecuteItem, RecentExecutedFiles i_RecentExecutedFiles, IHostApplication i_HostApplication)
        {
            _container = i_HoneycombContainer;


            _hostApplication = i_HostApplication;


            // Subscribes only to the events the host implements; a host without any of these
            // interfaces produces no automatic recent entries.
            if (_hostApplication is IHostApplicationEventOpened opened)
            {
                opened.OnHostApplicationEventOpened += OnHostApplicationEventOpened;
            }


            if (_hostApplication is IHostApplicationEventCreated created)
            {
                created.OnHostApplicationEventCreated += OnHostApplicationEventCreated;
            }

            if (_hostApplication is IHostApplicationEventSaved saved)
            {
                saved.OnHostApplicationEventSaved += OnHostApplicationEventSaved;
            }
            if (_hostApplication is IHostApplicationEventClosed closed)
            {
                closed.OnHostApplicationEventClosed += OnHostApplicationEventClosed;
            }

            //Commands
            ExecuteRecentCommand = i_ExecuteItem.Wire(this);

            //Model
            RecentExecutedFiles = i_RecentExecutedFiles;

            // Both collections are created here, so a selection made on an instance built with
            // this constructor has collections to clear and fill.
            EmbeddedTileActionItems = new ObservableCollection<IEmbeddedTileItem>();
            EmbeddedTileMenuItems = new ObservableCollection<IEmbeddedTileItem>();
        }

        private void OnHostApplicationEventOpened(IHostApplication i_Sender, IFile i_File)
        {
            AddFileToRecentList(i_File);
        }

        private void OnHostApplicationEventCreated(IHostApplication i_Sender, IFile i_File)
        {
            AddFileToRecentList(i_File);
        }

        private void OnHostApplicationEventSaved(IHostApplication i_Sender, IFile i_File)
        {
            AddFileToRecentList(i_File);
        }

        private void OnHostApplicationEventClosed(IHostApplication i_Sender, IFile i_File, bool i_Saved)
        {
            // A close adds the file only when the event reports it was saved.
            if (i_Saved)
            {
                AddFileToRecentList(i_File);
            }
        }

        private void AddFileToRecentList(IFile i_File)
        {
            // Queued on the dispatcher without being awaited, so the event handler returns before
            // the lookup finishes.
            Dispatcher.BeginInvoke(async () =>
            {
                // A file that already carries its parent service is recorded directly, with no
                // service lookup.
                if (i_File is IParentService)
                {
                    await UpdateRecentNode(i_File);
                }
                else
                {
                    ILocalFileServiceCRUDable[] localFileServices = _container.Services.OfType<ILocalFileServiceCRUDable>()?.ToArray();

                    // Returning here also skips the notification at the end.
                    if (localFileServices == null || !localFileServices.Any())
                    {
                        return;
                    }

                    // Services are tried in container order; one that throws is logged and
                    // skipped, and the first one that returns a node wins.
                    foreach (var localFileService in localFileServices)
                    {
                        INode node = null;

                        try
                        {
                            node = await localFileService.ReadFromUniqueIdentifier(_container.SecurityTokens, i_File.UID);
                        }
                        catch (Exception e)
                        {
                            _logger?.Error($"{this}>>> {e.Message}:{e.InnerException?.Message} {e.Source}", e);
                        }

                        if (node == null) continue;

                        // The node is passed through an IFile cast; if it is not an IFile,
                        // UpdateRecentNode receives null and only logs a warning.
                        await UpdateRecentNode(node as IFile);
                        break;
                    }
                }

                // Takes the first recent-service adapter in the container, or null if there is
                // none, as the payload of the notification.
                var serviceImages =
                    _container.Services.OfType<ServiceAdapterServiceRecent>()
                        .FirstOrDefault();

                // Sent after every path that reaches this point, including when no service
                // returned a node.
                await Mediator.NotifyColleagues(MessageSecurity.SecurityItemModelsChanged, serviceImages);
            });
        }

        private List<T> GetEmbeddedTileItems<T>(IEnumerable<IAdapter> i_Adapters)
        {
            // Returns the adapters that implement T, keeping container order.
            return i_Adapters.OfType<T>().ToList();
        }

        public IAdapterService GetAdapterService(string i_ServiceId)
        {
            // Returns null when the container is null or no service's Identity matches the id
            // exactly.
            return _container?.Services.FirstOrDefault(i_X => i_X.Identity == i_ServiceId);
        }

        private async Task OnUpdateRecent(IExecutionPayload i_PayloadNodeExecuted)
        {
            // Only successful executions are recorded; any other state, or a payload whose File is
            // not an IFile, is ignored.
            if (i_PayloadNodeExecuted.ExecutionState != ExecutionStates.SuccessExecute)
            {
                return;
            }
            if (!(i_PayloadNodeExecuted.File is IFile file))
            {
                return;
            }
            await UpdateRecentNode(file);
        }

        private async Task UpdateRecentNode(IFile i_Node)
        {
            try
            {
                await Dispatcher.BeginInvoke(async () =>
                {
                    try
                    {
                        // An entry needs the node's parent service, whose Identity is stored as
                        // ServiceId so the entry can later be resolved again by UID.
                        if (i_Node is IParentService parent)
                        {
                            if (parent.ParentService != null)
                            {
                                // For example, a node "a.txt" from service "S1" becomes an entry
                                // with the current local time, ServiceId S1, Name a.txt and the
                                // node's UID; UpdateItem decides whether it replaces an existing
                                // entry.
                                await RecentExecutedFiles.UpdateItem(new RecentExecutedItem { LastExecutedTime = DateTime.Now, ServiceId = parent.ParentService.Identity, Name = i_Node.Name, UID = i_Node.UID });
                            }
                            else
                            {
                                _logger?.Warn($" ParentService.ParentService is null for Node UID: {i_Node.UID}");
                            }
                        }
                        else
                        {
                            _logger?.Warn($"i_Node is not a ParentService. UID: {i_Node?.UID}");
                        }
                    }
                    catch (Exception ex)
                    {
                        // Errors raised inside the dispatched delegate are logged here, so they do
                        // not reach the outer handler.
                        _logger?.Error(ex, $" Exception occurred inside Dispatcher.BeginInvoke while updating Node UID: {i_Node?.UID}");
                    }
                });
            }
            catch (Exception ex)
            {
                // The outer handler covers failures that surface when the dispatch call itself is
                // awaited.
                _logger?.Fatal(ex, $"Unhandled exception in UpdateRecentNode for Node UID: {i_Node?.UID}");
            }
        }

        public override void Load()
        {
            //load views settings
            ThumbnailCropImage = Settings.Get(() => ThumbnailCropImage, false);

            //Load all recent objects when ready
            RecentExecutedFiles.LoadAllWhenReady();
            // Creates a handler whose begin and end callbacks set IsBusy to true and to false on
            // the dispatcher.
            var OnStartBroadCast = new ApplicationStateEventHandler<IList<INode>>();
            OnStartBroadCast.OnBeginBroadcast = async (i_Nodes) => await Dispatcher.BeginInvoke(() => IsBusy = true);
            OnStartBroadCast.OnEndBroadcast = async (i_Nodes) => await Dispatcher.BeginInvoke(() => IsBusy = false);

            // Creates a handler whose begin callback passes each execution payload to
            // OnUpdateRecent.
            var onUpdateRecent = new ApplicationStateEventHandler<IExecutionPayload>();
            onUpdateRecent.OnBeginBroadcast = async (i_ExecutionPayload) => await OnUpdateRecent(i_ExecutionPayload);
        }

        public override void UnLoad()
        {
        }
    }
}
