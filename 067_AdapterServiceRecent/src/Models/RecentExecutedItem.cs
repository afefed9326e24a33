/*
 * Records one recently executed item of a hosting service so it can be saved to XML and later
 * rebuilt into a live entry. Only the item's identity and last run time are persisted. After
 * deserialization, Init finds the owning service again by ServiceId. UpdateInfoFromService then
 * reads the item back by UID to fill the thumbnail, icon and routine list, while LoadRealNode and
 * LoadThumbnailData resolve the underlying node and cache it and its thumbnail data. Failures from
 * the service are logged and swallowed, never rethrown.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Media.Imaging;
using System.Xml.Serialization;
using Adapter.Service.Recent.Extensions;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
using NLog;

namespace Adapter.Service.Recent.Models
{
    /// <summary>
    /// Only Name, LastExecutedTime, UID and ServiceId are written to XML. Every other public
    /// property carries XmlIgnore and stays at its default after deserialization until Init and the
    /// load methods run.
    /// </summary>
    [XmlRoot("ExecutedItem")]
    public class RecentExecutedItem : DynamicViewModelBase, IHasThumbnail, INode, IParentService, ICreationDetails,
        IExecutionDetails, IInnerNode
    {
        private static readonly Logger _logger = LogManager.GetCurrentClassLogger();
        private IHoneycombContainer _honeycombContainer;
        private IServiceCRUDable _parentService;
        public enum RecentType
        {
            Default,
            Directory,
            PlayList
        }

        [XmlIgnore]
        public DateTime CreationDate { get; set; }

        [XmlIgnore]
        public string CreationUser { get; set; }

        [XmlIgnore]
        public DateTime LastExecutionDate { get; set; }

        [XmlIgnore]
        public TimeSpan LastExecutionDuration { get; set; }

        [XmlIgnore]
        public string LastExecutedBy { get; set; }

        [XmlElement]
        public string Name
        {
            get { return Get<string>("Name"); }
            set { Set(value, "Name"); }
        }

        [XmlElement]
        public DateTime LastExecutedTime
        {
            get { return Get<DateTime>("LastExecutedTime"); }
            set { Set(value, "LastExecutedTime"); }
        }

        [XmlElement]
        public string UID
        {
            get { return Get<string>("UID"); }
            set { Set(value, "UID"); }
        }

        /// <summary>
        /// Plain property, unlike the Get/Set ones, and the key Init uses to find the service
        /// again; it is also overwritten whenever ParentService is assigned.
        /// </summary>
        [XmlElement]
        public string ServiceId { get; set; }

        [XmlIgnore]
        public INode InnerNode { get; set; }

        [XmlIgnore]
        public bool HasMultipleRoutines
        {
            get { return Get<bool>("HasMultipleRoutines"); }
            set { Set(value, "HasMultipleRoutines"); }
        }

        [XmlIgnore]
        public ObservableCollection<SelectedRoutine> SelectedRoutines
        {
            get { return Get<ObservableCollection<SelectedRoutine>>("SelectedRoutines"); }
            set { Set(value, "SelectedRoutines"); }
        }

        [XmlIgnore]
        public IServiceCRUDable ParentService
        {
            get { return _parentService; }
            set
            {
                _parentService = value;
                // Keeps ServiceId in step with the service so the link survives serialization.
                // Assigning null clears ServiceId, and a non-null service that is not an IAdapter
                // makes the cast throw.
                ServiceId = ((IAdapter) _parentService)?.Identity;
            }
        }

        /// <summary>
        /// Cache filled by LoadThumbnailData; once it is non-null, later calls return true without
        /// touching the service.
        /// </summary>
        [XmlIgnore]
        public dynamic Data { get; set; }

        [XmlIgnore]
        public BitmapImage Thumbnail
        {
            get { return Get<BitmapImage>("Thumbnail"); }
            set { Set(value, "Thumbnail"); }
        }

        [XmlIgnore]
        public string IconPathData
        {
            get { return Get<string>("IconPathData"); }
            set { Set(value, "IconPathData"); }
        }

        [XmlIgnore]
        public bool IsBusy
        {
            get { return Get<bool>("IsBusy"); }
            set { Set(value, "IsBusy"); }
        }

        /// <summary>
        /// Becomes true only after UpdateInfoFromService has read the item successfully.
        /// </summary>
        [XmlIgnore]
        public bool IsLoaded { get; set; }

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor, so a deserialized item starts
        /// with no service or container.
        /// </summary>
        public RecentExecutedItem()
        {
            IsLoaded = false;
        }

        public RecentExecutedItem(IServiceCRUDable i_HostingService) : this()
        {
            ParentService = i_HostingService;
        }

        /// <summary>
        /// Returns false only when the container has no service list. When no service matches
        /// ServiceId, or the match is not IServiceCRUDable, any ParentService given to the
        /// constructor is kept, so the result can still be true.
        /// </summary>
        public bool Init(IHoneycombContainer i_HoneycombContainer)
        {
            _honeycombContainer = i_HoneycombContainer;

            if (_honeycombContainer.Services == null) return false;

            var service =
                _honeycombContainer.Services.ToArray().FirstOrDefault(i_X => i_X.Identity == ServiceId) as
                    IServiceCRUDable;

            if (service != null) ParentService = service;

            return ParentService != null;
        }

        /// <summary>
        /// Returns silently when Init has not run, UID is empty, no service is set, or a quick load
        /// is requested. IsBusy is reset in finally even if the read throws.
        /// </summary>
        public async Task UpdateInfoFromService(bool i_QuickLoad = false)
        {
            if (_honeycombContainer == null) return;
            if (string.IsNullOrEmpty(UID)) return;
            if (ParentService == null) return;
            if (i_QuickLoad) return;
            try
            {
                IsBusy = true;
                var item = await ParentService.ReadFromUniqueIdentifier(_honeycombContainer.SecurityTokens, UID);
                if (item != null)
                {
                    var f = ParentService as IServiceThumbnailLoad;
                    if (f != null)
                    {
                        try
                        {
                            // Loads the thumbnail onto the freshly read item with no security
                            // tokens, so its Data is filled before being copied below; a failure
                            // here is logged and the rest of the update continues.
                            await f.ThumbnailLoad(null, item as IHasThumbnail);
                        }
                        catch (Exception ex)
                        {
                            _logger?.Error($"{this}>>> {ex.Message}:{ex.InnerException?.Message} {ex.Source}");
                        }
                    }

                    var node = item as IHasThumbnail;
                    if (node != null)
                    {
                        // A bitmap becomes the Thumbnail and a string becomes IconPathData; any
                        // other Data type is ignored.
                        if (node.Data is BitmapImage) Thumbnail = (BitmapImage) node.Data;
                        if (node.Data is string) IconPathData = (string) node.Data;
                    }

                    if (item is IContainer)
                    {
                        HasMultipleRoutines = false;

                        // A product container lists its files, and any other container lists its
                        // products.
                        var children = item is IProduct
                            ? (await ParentService.Read<IFile>(_honeycombContainer.SecurityTokens, item)).Item1
                                .ToList()
                            : (await ParentService.Read<IProduct>(_honeycombContainer.SecurityTokens, item))
                                .Item1.ToList();

                        // With no children, SelectedRoutines keeps its previous value and
                        // HasMultipleRoutines stays false.
                        if (children.Any())
                        {
                            SelectedRoutines = new ObservableCollection<SelectedRoutine>();

                            children.ForEach(i_X =>
                            {
                                if (i_X is IFileMeasurementRoutine)
                                {
                                    SelectedRoutines.Add(new SelectedRoutine { Name = i_X.Name });
                                }
                            });
                            // Only measurement routines count. For example, three children of
                            // which two are routines give a Count of 2, so the flag is true.
                            HasMultipleRoutines = SelectedRoutines.Count > 1;
                        }
                    }

                    // Skipped when the read returns null or any awaited step throws, leaving
                    // IsLoaded false.
                    IsLoaded = true;
                }
            }
            catch (Exception ex)
            {
                _logger?.Error($"{this}>>> {ex.Message}:{ex.InnerException?.Message} {ex.Source}");
            }
            finally
            {
                IsBusy = false;
            }
        }

        /// <summary>
        /// The node is resolved through LoadRealNode using i_Node.UID; i_Node itself is not
        /// otherwise used. The result is true only when thumbnail data ends up cached in Data.
        /// </summary>
        public async Task<bool> LoadThumbnailData(
            IList<ISecurityToken> i_SecurityTokens,
            IHasThumbnail i_Node,
            CancellationToken? i_CancellationToken = default(CancellationToken?),
            IProgress<IProgressProvider> i_Progress = null)
        {
            if (Data != null) return true;
            var service = ParentService;
            var f = service as IServiceThumbnailLoad;
            // Without a thumbnail-capable service, nothing can be loaded, so the result is false
            // even if a node could be resolved.
            if (f == null) return false;

            if (InnerNode == null)
                await LoadRealNode(i_SecurityTokens, i_Node.UID, i_CancellationToken, i_Progress);

            var node = InnerNode as IHasThumbnail;

            // Also reached when LoadRealNode failed and left InnerNode null.
            if (node == null) return false;
            if (node.Data == null)
            {
                try
                {
                    // On a false result or an exception, Data stays null, so the method ends up
                    // returning false.
                    if (!await f.ThumbnailLoad(i_SecurityTokens, node, i_CancellationToken, i_Progress))
                    {
                        return false;
                    }

                    Data = node.Data;
                }
                catch (Exception ex)
                {
                    _logger?.Error($"{this}>>> {ex.Message}:{ex.InnerException?.Message} {ex.Source}");
                }
            }
            else
                Data = node.Data;

            return Data != null;
        }

        /// <summary>
        /// Same Data-to-property mapping as in UpdateInfoFromService, applied to a node the caller
        /// already holds.
        /// </summary>
        public void UpdateThumbnailFromNode(INode i_Node)
        {
            var node = i_Node as IHasThumbnail;
            if (node != null)
            {
                if(node.Data is BitmapImage) Thumbnail = (BitmapImage)node.Data;
                if (node.Data is string) IconPathData = (string)node.Data;
            }
        }

        /// <summary>
        /// Resolves the node at most once. When InnerNode is already set, the method returns null
        /// rather than the cached node, so callers such as LoadThumbnailData read InnerNode
        /// afterwards.
        /// </summary>
        public async Task<INode> LoadRealNode(
            IList<ISecurityToken> i_SecurityTokens,
            string i_UniqueIdentifier,
            CancellationToken? i_CancellationToken = default(CancellationToken?),
            IProgress<IProgressProvider> i_Progress = null)
        {
            if (InnerNode != null) return null;

            // The service's own identity stands for its root, which is wrapped in a RootNode
            // without a service read, so no creation or execution details are copied in that case.
            if (i_UniqueIdentifier == ((IAdapter) ParentService)?.Identity)
                InnerNode = new RootNode(ParentService);
            else
            {
                try
                {
                    // With no service, InnerNode stays null and null is returned.
                    if (ParentService == null) return InnerNode;

                    var node = await ParentService.ReadFromUniqueIdentifier(i_SecurityTokens,
                        i_UniqueIdentifier, i_CancellationToken, i_Progress);
                    InnerNode = node;

                    // Copies the real node's creation and execution details onto this item, since
                    // it exposes ICreationDetails and IExecutionDetails itself; nodes lacking
                    // either interface leave those properties at their defaults.
                    var details = InnerNode as ICreationDetails;
                    if (details != null)
                    {
                        CreationDate = details.CreationDate;
                        CreationUser = details.CreationUser;
                    }

                    var executionDetails = InnerNode as IExecutionDetails;
                    if (executionDetails != null)
                    {
                        LastExecutionDate = executionDetails.LastExecutionDate;
                        LastExecutionDuration = executionDetails.LastExecutionDuration;
                        LastExecutedBy = executionDetails.LastExecutedBy;
                    }
                }
                catch (Exception ex)
                {
                    _logger?.Error($"{this}>>> {ex.Message}:{ex.InnerException?.Message} {ex.Source}");
                }
            }

            return InnerNode;
        }
    }
}
