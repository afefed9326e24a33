/*
 * Exposes Discover content as a read-only service. Nodes come from a shared DiscoveryNodes
 * instance that is loaded on first use, and CurrentContext picks which of its two lists Read and
 * ReadFromUniqueIdentifier search. CurrentContext keeps its default value until SelectedContext
 * sets it. ThumbnailLoad replaces a node's Data, a URL string, with a frozen, downscaled
 * BitmapImage in place, so later calls take its early-return path. Create, Update and Delete are
 * unsupported. The embedded tile items and the details view are built once in the constructor.
 */
using Adapter.Service.Discover.Embedded;
using Adapter.Service.Discover.Models;
using Adapter.Service.Discover.Services;
using Adapter.Service.Discover.Views.Details;
using Cannoli.UniversalSettings;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_2.Adapter.Home;
using Honeycomb.Sdk.v1_2.Adapter.Service;
using Honeycomb.Sdk.v1_2.Analytics;
using Honeycomb.Sdk.v1_2.HostApplication;
using NLog;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading;
using System.Threading.Tasks;
using Adapter.Service.Discover.Properties;
using Cannoli.v5_0.Interfaces;

namespace Adapter.Service.Discover
{
    /// <summary>
    /// Main Discover Service class that is responsible for managing services plumbings.
    /// </summary>
    public class ServiceDiscover : IAdapterService, IHomeElementContentCRUDableService, IServiceCRUDable, IServiceThumbnailLoad, IEmbeddedTileItems, IServiceCRUDableContextSwitcher, IAdapterView
    {
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Vector path data that ThumbnailLoad assigns as the root node's thumbnail instead of a
        /// downloaded image.
        /// </summary>
        private const string ServiceIcon = "M15.5,14L20.5,19L19,20.5L14,15.5V14.71L13.73,14.43C12.59,15.41 11.11,16 9.5,16A6.5,6.5 0 0,1 3,9.5A6.5,6.5 0 0,1 9.5,3A6.5,6.5 0 0,1 16,9.5C16,11.11 15.41,12.59 14.43,13.73L14.71,14H15.5M9.5,4.5L8.95,4.53C8.71,5.05 8.34,5.93 8.07,7H10.93C10.66,5.93 10.29,5.05 10.05,4.53C9.87,4.5 9.69,4.5 9.5,4.5M13.83,7C13.24,5.97 12.29,5.17 11.15,4.78C11.39,5.31 11.7,6.08 11.93,7H13.83M5.17,7H7.07C7.3,6.08 7.61,5.31 7.85,4.78C6.71,5.17 5.76,5.97 5.17,7M4.5,9.5C4.5,10 4.58,10.53 4.73,11H6.87L6.75,9.5L6.87,8H4.73C4.58,8.47 4.5,9 4.5,9.5M14.27,11C14.42,10.53 14.5,10 14.5,9.5C14.5,9 14.42,8.47 14.27,8H12.13C12.21,8.5 12.25,9 12.25,9.5C12.25,10 12.21,10.5 12.13,11H14.27M7.87,8L7.75,9.5L7.87,11H11.13C11.21,10.5 11.25,10 11.25,9.5C11.25,9 11.21,8.5 11.13,8H7.87M9.5,14.5C9.68,14.5 9.86,14.5 10.03,14.47C10.28,13.95 10.66,13.07 10.93,12H8.07C8.34,13.07 8.72,13.95 8.97,14.47L9.5,14.5M13.83,12H11.93C11.7,12.92 11.39,13.69 11.15,14.22C12.29,13.83 13.24,13.03 13.83,12M5.17,12C5.76,13.03 6.71,13.83 7.85,14.22C7.61,13.69 7.3,12.92 7.07,12H5.17Z";
        public string Name => Resources.ServiceDiscover_Name_Discover;

        public string Identity => "AdapterServiceDiscover";


        public string HomeElementLabel => Name;

        /// <summary>
        /// Returns this instance, so home element content is read through the Read and
        /// ReadFromUniqueIdentifier methods below.
        /// </summary>
        public IServiceCRUDable HomeElementContentCRUDableService => this;

        public IList<IEmbeddedTileItem> Items { get; set; }

        public IList<IView> Views { get; }

        public bool AllowManualWebAccess { get; set; }

        public DiscoveryNodes DiscoveryNodes { get; set; }

        /// <summary>
        /// Labels offered for context switching. The chosen index reaches SelectedContext, which
        /// casts it to DiscoveryType, so this order has to match that enum's numeric values.
        /// </summary>
        public IList<string> Contexts { get; set; }
        public DiscoveryType CurrentContext { get; set; }

        public ServiceDiscover(IHoneycombContainer i_Container, ITelemetryClient i_TelemetryClient, IHostApplication i_HostApplication, IMediator i_Mediator)
        {
            Contexts = new List<string>
            {
                Resources.ServiceDiscover_Context_Videos,
                Resources.ServiceDiscover_ExampleRoutines_Context
            };
            // Receives this service as well as the container and host application. Read and
            // ReadFromUniqueIdentifier wait for it to finish loading before they use its lists.
            DiscoveryNodes = new DiscoveryNodes(i_Container, this, i_HostApplication);
            // Initiate embedded items.
            Items = new List<IEmbeddedTileItem>
            {
                new EmbeddedWebOpenItem(i_Container,i_TelemetryClient),
                new EmbeddedDownloadRoutineItem(i_Container, i_TelemetryClient, this, i_Mediator)
            };

            // Initiate views.
            Views = new List<IView>
            {
                new EmbeddedDetailsViewContainer()
            };
        }

        public Task<Tuple<INode, string>> Create<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) where T : INode
        {
            // Discover content is only read through this service; Create, Update and Delete each
            // throw NotSupportedException.
            throw new NotSupportedException();
        }

        public Task<Tuple<bool, string>> Update(IList<ISecurityToken> i_SecurityTokens, INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            throw new NotSupportedException();
        }

        public async Task<Tuple<IList<INode>, string>> Read<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent = null, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null) where T : INode
        {
            // Re-read from settings on every call, passing true as the default, so a changed
            // setting takes effect on the next read.
            AllowManualWebAccess = Settings.Get<bool>("Settings", "AllowManualWebAccess", true);
            if (!WebContentService.IsOnline() || !AllowManualWebAccess)
            {
                // Returns a null list with a message rather than an empty list, so callers must
                // check for null before enumerating.
                return new Tuple<IList<INode>, string>(null, "Not online");
            }

            // Lazy load: the first read awaits the full node set, and later reads reuse it while
            // IsLoaded stays true.
            if (!DiscoveryNodes.IsLoaded)
                await DiscoveryNodes.LoadAllWhenReady();



            // Starts empty, so a CurrentContext outside the two handled cases yields an empty list
            // rather than null.
            var nodes = new List<INode>();
            switch (CurrentContext)
            {
                case DiscoveryType.Videos:
                    nodes = DiscoveryNodes.AllDiscoveryNodes;
                    break;
                case DiscoveryType.ExampleRoutines:
                    nodes = DiscoveryNodes.AllDiscoveryRoutinesNodes;
                    break;
                
            }
            return new Tuple<IList<INode>, string>(nodes, string.Empty);
        }

        public Task<Tuple<bool, string>> Delete(IList<ISecurityToken> i_SecurityTokens, INode i_Node, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Unlike Read, this skips the online check and the manual web access setting; it only
        /// searches the loaded lists.
        /// </summary>
        public async Task<INode> ReadFromUniqueIdentifier(IList<ISecurityToken> i_SecurityTokens, string i_UniqueIdentifier, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            if (!DiscoveryNodes.IsLoaded)
                await DiscoveryNodes.LoadAllWhenReady();

            // Stays null when no node in the current context's list has a matching UID, or when
            // the context is neither handled case.
            INode nodes = null;
            switch (CurrentContext)
            {
                case DiscoveryType.Videos:
                    nodes = DiscoveryNodes.AllDiscoveryNodes.FirstOrDefault(i_Node => i_Node.UID.Equals(i_UniqueIdentifier));
                    break;
                case DiscoveryType.ExampleRoutines:
                    nodes = DiscoveryNodes.AllDiscoveryRoutinesNodes.FirstOrDefault(i_Node => i_Node.UID.Equals(i_UniqueIdentifier));
                    
                    break;
            }
            return nodes;
        }

        public Task<bool> ThumbnailLoad(IList<ISecurityToken> i_SecurityTokens, IHasThumbnail i_Node,
            CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {


            // Data that already holds a decoded bitmap means an earlier call succeeded, so the
            // download is not repeated.
            if (i_Node?.Data is System.Windows.Media.Imaging.BitmapImage)
            {
                return Task.FromResult(true);
            }
            try
            {
                switch (i_Node)
                {
                    case null:
                        return Task.FromResult(false);
                    // The root node gets the vector icon string instead of a downloaded image.
                    case Honeycomb.Sdk.v1_1.Adapter.Service.Nodes.IRootNode _:
                        i_Node.Data = ServiceIcon;
                        return Task.FromResult(true);
                    // Tested before DiscoveryNode, so a node that matches both patterns takes this
                    // branch. Both branches treat Data as a URL string and download it
                    // synchronously.
                    case DiscoveryRoutineNode discoveryRoutineNode:
                        var routineData = discoveryRoutineNode?.Data;
                        if (routineData == null) return Task.FromResult(false);
                        using (var webClient = new WebClient())
                        {
                            using (var stream = new MemoryStream(webClient.DownloadData((string)discoveryRoutineNode.Data)))
                            {
                                var bitmapImage = new System.Windows.Media.Imaging.BitmapImage();
                                bitmapImage.BeginInit();
                                bitmapImage.StreamSource = stream;
                                // Only the width is set, so decoding scales the image to 150
                                // pixels wide and keeps its aspect ratio. For example, a 600x400
                                // source becomes 150x100.
                                bitmapImage.DecodePixelWidth = 150;
                                // OnLoad reads the whole stream during EndInit, which lets the
                                // MemoryStream be disposed right afterwards.
                                bitmapImage.CacheOption = System.Windows.Media.Imaging.BitmapCacheOption.OnLoad;
                                bitmapImage.EndInit();
                                // Freezing makes the bitmap read-only and usable from threads
                                // other than the one that created it.
                                bitmapImage.Freeze();
                                discoveryRoutineNode.Data = bitmapImage;
                            }
                        }
                        break;
                    // Same download and decode steps as the routine branch, applied to plain
                    // discovery nodes.
                    case DiscoveryNode discoveryNode:
                        var data = discoveryNode?.Data;
                        if (data == null) return Task.FromResult(false);
                        using (var webClient = new WebClient())
                        {
                            using (var stream = new MemoryStream(webClient.DownloadData((string)discoveryNode.Data)))
                            {
                                var bitmapImage = new System.Windows.Media.Imaging.BitmapImage();
                                bitmapImage.BeginInit();
                                bitmapImage.StreamSource = stream;
                                bitmapImage.DecodePixelWidth = 150;
                                bitmapImage.CacheOption = System.Windows.Media.Imaging.BitmapCacheOption.OnLoad;
                                bitmapImage.EndInit();
                                bitmapImage.Freeze();
                                discoveryNode.Data = bitmapImage;
                            }
                        }
                        break;
                }
            }
            catch (Exception e)
            {
                // Download and decode errors are only logged. Data keeps its URL string, and the
                // method still falls through to return true.
                Logger.Error(e, $"Could not load Discover page howto link image ({i_Node?.Data})");
            }
            // Also reached for node types that match no case; those nodes are left unchanged.
            return Task.FromResult(true);
        }


        public void SelectedContext(int i_ContextIndex)
        {
            // No range check: an index without a named DiscoveryType value is stored as is, and
            // reads then return an empty list or null.
            CurrentContext = (DiscoveryType)i_ContextIndex;
        }
    }
}
