/*
 * Exposes the recent-files list to the host as an adapter service: one embedded view, one tile
 * item for removing entries, and CRUD, lookup and thumbnail calls that all work over the shared
 * RecentExecutedFiles collection. When the container implements IContainerReady, the collection is
 * loaded once the container signals readiness. Read loads each entry's real node before returning
 * it, and Delete removes and saves an entry and then broadcasts a security-changed message through
 * the mediator. ThumbnailLoad picks a source by the node's type. The home-element properties
 * return this instance, so home-page CRUD calls come back into the same methods.
 */
using Cannoli.v5_0.Interfaces;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_2.Adapter.Home;
using Honeycomb.Sdk.v1_2.Adapter.Home.Start;
using Honeycomb.Sdk.v1_2.Container;
using Honeycomb.Sdk.v1_2.Container.Events;
using Honeycomb.Sdk.v1_2.HostApplication;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Adapter.Service.Recent.Embedded;
using Adapter.Service.Recent.Models;
using Adapter.Service.Recent.Properties;
using NLog;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Microsoft.Practices.ObjectBuilder2;
using System.Windows;
using System.Windows.Markup;
using System.Windows.Threading;

namespace Adapter.Service.Recent
{
    public class ServiceAdapterServiceRecent : IAdapterView, IAdapter,
        IServiceCRUDable, IAdapterService, IServiceThumbnailLoad, IEmbeddedTileItems, IHomeElementLabel, IHomeElement, IHomeElementContentCRUDableService,
        IHomeElementContent, IHomeElementStartContentCRUDableService, IHomeElementStartContent
    {
        private readonly IHoneycombContainer _honeycombContainer;
        private readonly RecentExecutedFiles _recentItems;
        private readonly IMediator _mediator;
        private readonly List<IView> _mViews;

        /// <summary>
        /// Geometry string assigned as the thumbnail data of root nodes in ThumbnailLoad.
        /// </summary>
        private const string ServiceIcon = "M13.5,8H12V13L16.28,15.54L17,14.33L13.5,12.25V8M13,3A9,9 0 0,0 4,12H1L4.96,16.03L9,12H6A7,7 0 0,1 13,5A7,7 0 0,1 20,12A7,7 0 0,1 13,19C11.07,19 9.32,18.21 8.06,16.94L6.64,18.36C8.27,20 10.5,21 13,21A9,9 0 0,0 22,12A9,9 0 0,0 13,3";

        public string Name => Resources.Recent_Name_Recent;

        public IList<IView> Views => _mViews;

        public string Identity => "AdapterServiceRecent";

        public IList<IEmbeddedTileItem> Items { get; set; }

        public string HomeElementLabel => Resources.Recent_Name_Recent;

        /// <summary>
        /// Both home-element CRUD properties return this instance, so home content and start
        /// content are read and deleted through the methods below.
        /// </summary>
        public IServiceCRUDable HomeElementContentCRUDableService => this;

        public IServiceCRUDable HomeElementStartContentCRUDableService => this;

        private readonly Logger _logger =
            LogManager.GetCurrentClassLogger();

        public ServiceAdapterServiceRecent(IHoneycombContainer i_HoneycombContainer,
            EmbeddedRecentViewContentButton i_EmbeddedRecentViewContentButton, RecentExecutedFiles i_RecentItems,
            IMediator i_Mediator, IHostApplication i_HostApplication)
        {
            _honeycombContainer = i_HoneycombContainer;
            _recentItems = i_RecentItems;
            _mediator = i_Mediator;
            // A single embedded view wraps the injected content button, and Views exposes this
            // same list.
            _mViews = new List<IView>
                                { new EmbeddedRecentViewContainer(i_EmbeddedRecentViewContentButton) };
            // The tile item gets the host's name only when the host also implements
            // IHostApplicationInfo; otherwise it receives null.
            Items = new List<IEmbeddedTileItem> { new EmbeddedRemoveRecentItem(this, _recentItems, (i_HostApplication as IHostApplicationInfo)?.Name) };
            // Loading waits for the container's ContainerReady event; if the container does not
            // implement IContainerReady, the constructor sets up no load.
            if (i_HoneycombContainer is IContainerReady cr)
            {
                cr.ContainerReady += (i_Sender) => _recentItems.LoadAllWhenReady();
            }
        }

        public Task<Tuple<INode, string>> Create<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null) where T : INode
        {
            return Task.FromResult(new Tuple<INode, string>(null, "Not Implemented"));
        }

        public Task<Tuple<bool, string>> Update(IList<ISecurityToken> i_SecurityTokens, INode i_Node,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            return Task.FromResult(new Tuple<bool, string>(false, "Not Implemented"));
        }

        public async Task<Tuple<IList<INode>, string>> Read<T>(IList<ISecurityToken> i_SecurityTokens,
            INode i_Parent = null, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null) where T : INode
        {
            var listNodes = new List<INode>();
            // With no recent entries the result is an empty list with an empty message, not null.
            if (_recentItems.RecentExecutedItems.Any())
            {
                // Each entry is loaded in turn, so the returned list is complete when the task
                // completes and keeps the order of the recent entries; a copy is walked, as the
                // entries may change while a load is awaited.
                foreach (var i_Node in _recentItems.RecentExecutedItems.ToList())
                {
                    await i_Node.LoadRealNode(i_SecurityTokens, i_Node.UID, i_CancellationToken, i_Progress);
                    // The caller receives the entry's InnerNode, read after its LoadRealNode call
                    // has completed, rather than the entry itself.
                    listNodes.Add(i_Node.InnerNode);
                }
            }

            return new Tuple<IList<INode>, string>(listNodes, string.Empty);
        }

        public Task<Tuple<bool, string>> Delete(IList<ISecurityToken> i_SecurityTokens, INode i_Node,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            // Makes the same load request as the ContainerReady handler before the entry is looked
            // up.
            _recentItems.LoadAllWhenReady();
            // object.Equals compares the UIDs so that a null UID on either side does not throw;
            // when UIDs repeat, the first match is removed.
            var itemTobeRemoved = _recentItems.RecentExecutedItems.FirstOrDefault(i_Item => object.Equals(i_Item.UID, i_Node.UID));
            if (itemTobeRemoved == null)
            {
                return Task.FromResult(new Tuple<bool, string>(false, "Item not found"));
            }
            // Removal and save run through the calling thread's Dispatcher, which
            // Dispatcher.CurrentDispatcher creates if the thread has none; Invoke blocks until
            // both finish.
            Dispatcher.CurrentDispatcher.Invoke(() =>
            {
                // Save runs only when RemoveRecent reports a removal; the method returns true
                // either way once a match was found.
                if (_recentItems.RemoveRecent(itemTobeRemoved))
                {
                    _recentItems.Save();
                }
            });
            // The message carries the first ServiceAdapterServiceRecent registered in the
            // container, or null if none is registered.
            var service = _honeycombContainer.Services.OfType<ServiceAdapterServiceRecent>().FirstOrDefault();
            _mediator.NotifyColleagues(MessageSecurity.HasChanged, service);
            return Task.FromResult(new Tuple<bool, string>(true, string.Empty));
        }

        public Task<INode> ReadFromUniqueIdentifier(IList<ISecurityToken> i_SecurityTokens, String i_UniqueIdentifier, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            // String equality here is ordinal and case-sensitive; unlike Read, the entry itself is
            // returned, not its InnerNode.
            var recentFile = _recentItems.RecentExecutedItems.FirstOrDefault(i_Item => i_Item.UID == i_UniqueIdentifier);
            if (recentFile == null)
            {
                return Task.FromResult<INode>(null);
            }
            return Task.FromResult<INode>(recentFile);
        }

        public async Task<bool> ThumbnailLoad(IList<ISecurityToken> i_SecurityTokens, IHasThumbnail i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            // Cases are tried in order, so a node that is both a root node and a
            // RecentExecutedItem gets the service icon.
            switch (i_Node)
            {
                case null:
                    return false;
                case IRootNode _:
                    i_Node.Data = ServiceIcon;
                    return true;
                case RecentExecutedItem recentFile:
                    return await recentFile.LoadThumbnailData(i_SecurityTokens, i_Node, i_CancellationToken, i_Progress);
                // Other nodes go to their parent service when it can load thumbnails, and progress
                // is not passed on.
                case IParentService service when service.ParentService is IServiceThumbnailLoad thumbnailLoader:
                    try
                    {
                        return await thumbnailLoader.ThumbnailLoad(i_SecurityTokens, i_Node, i_CancellationToken, null);
                    }
                    catch (Exception ex)
                    {
                        // A failure in the parent loader is logged and reported as false instead
                        // of propagating.
                        _logger.Error(ex);
                    }
                    break;
            }
            // Reached for nodes matching no case and after a logged parent failure.
            return false;
        }
    }
}
