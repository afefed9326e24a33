/*
 * Keeps the user's favorites: a persisted model of items and nickname entries stored in
 * Favorites.xml under the SettingsPath setting, plus an in-memory list of FavoriteNode objects
 * built from it. Load reads and parses the file once, resolves each item against the CRUD services
 * in the container, and caches the result; later calls return the cache. ToggleFavorite,
 * RemoveFavorites and UpdateNickname change the model and the node list together, call Save to
 * rewrite the file, and then broadcast Service_Changed through the mediator. The container also
 * listens for Service_Changed and clears a matching favorite's inner data when the underlying node
 * changes.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Adapter.Service.Favorites.Extensions;
using Adapter.Service.Favorites.Modules;
using Cannoli.v5_0.Interfaces;
using Cannoli.UniversalSettings;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_2.Analytics;
using NLog;
using INode = Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.INode;

namespace Adapter.Service.Favorites.Models
{
    public class FavoritesContainer : SuperSimpleModelBase
    {
        /// <summary>
        /// Used both to receive Service_Changed messages and to broadcast them after each change.
        /// </summary>
        private readonly IMediator _mediator;
        private readonly IHoneycombContainer _honeycombContainer;
        private readonly ITelemetryClient _telemetryClient;

        // Logger
        private readonly Logger _logger = LogManager.GetCurrentClassLogger();

        // Lock
        protected readonly object Lock = new object();

        /// <summary>
        /// Persisted model that is serialized to and from Favorites.xml; it stays null until the
        /// first Load, and Load uses that null as its signal that it has not run yet.
        /// </summary>
        private FavoriteItems FavoriteItems { get; set; }
        /// <summary>
        /// Nodes built from FavoriteItems. This list can hold fewer entries than the model, because
        /// items whose service or node cannot be resolved are skipped.
        /// </summary>
        private List<FavoriteNode> FavoriteNodes { get; }

        /// <summary>
        /// Stored through the base model's Get/Set; ToggleFavorite sets it to true only when it has
        /// just added a favorite.
        /// </summary>
        public bool IsFavorite
        {
            get => Get<bool>();
            set => Set(value);
        }

        public FavoritesContainer(IMediator i_Mediator, IHoneycombContainer i_HoneycombContainer,
            ITelemetryClient i_TelemetryClient)
        {
            _honeycombContainer = i_HoneycombContainer;
            _telemetryClient = i_TelemetryClient;
            _mediator = i_Mediator;

            FavoriteNodes = new List<FavoriteNode>();

            // The handler is registered synchronously, so a favorite is cleared before
            // NotifyColleagues returns to the sender.
            _mediator.Register<MessageSecurity>(MessageSecurity.Service_Changed, MessageHelper,
                Options.Synchronous);
        }

        /// <summary>
        /// Reacts only to INode payloads that are not FavoriteNodes, so a message carrying a
        /// favorite does not clear that favorite. When the UID matches a favorite, its cached Data
        /// and InnerNode are dropped and Service_Changed is sent again with the favorites service
        /// as the payload.
        /// </summary>
        private void MessageHelper(object i_O)
        {
            if (!(i_O is INode folder)) return;
            if (i_O is FavoriteNode) return;

            var favoritesNode = FindFavoriteNode(folder.UID);
            if (favoritesNode != null)
            {
                favoritesNode.Data = null;
                favoritesNode.InnerNode = null;
                var favoritesService = _honeycombContainer.Services.OfType<ServiceAdapterServiceFavorites>()
                    .FirstOrDefault();
                _mediator.NotifyColleagues(MessageSecurity.Service_Changed, favoritesService, false);
            }
        }

        #region IAdapter

        /// <summary>
        /// For example, a SettingsPath of C:\App gives C:\App\Favorites.
        /// </summary>
        private static string GetFavoritesPath()
        {
            return Path.Combine(Settings.Get<string>("SettingsPath"), @"Favorites");
        }

        /// <summary>
        /// After the first successful pass, FavoriteItems is non-null and every later call returns
        /// the cached list without reading the file. A missing folder or file, or a parse failure,
        /// leaves an empty model. Items are visited in name order. An item gets a node only if a
        /// CRUD service whose Identity equals its ServiceId exists and that service resolves its
        /// UID. Items that do not resolve stay in the model and are written out again by the next
        /// Save.
        /// </summary>
        public List<FavoriteNode> Load()
        {
            // A *bit ugly.* For each hit on FavoriteNode, calls Favorites.Load. Was not sure why,
            // but only to refresh the latest list of items. Decided to keep thread safety since
            // it was there already in the list, and make the list only to refresh once loaded.

            FavoriteItems xml = null;
            lock (FavoriteNodes)
            {
                bool needsUpdate = false;

                if (FavoriteItems != null)
                {
                    // We want to always ensure that we return the most up to date and persisted data model
                    // BUT this should be handled explicitly by using the Save mechanism.
                    return FavoriteNodes;
                }

                var favoritesPath = GetFavoritesPath();

                try
                {
                    if (Directory.Exists(favoritesPath))
                    {
                        var library = Directory.GetFiles(favoritesPath, "Favorites.xml").FirstOrDefault(i_File => i_File.Contains("Favorites.xml"));

                        if (library != null)
                        {
                            // Open & Read Configuration File
                            var stream = new StreamReader(library);
                            var xmlText = stream.ReadToEnd();
                            stream.Close();

                            // Checked on the raw text before parsing, so older files whose entries
                            // lack IsExecutable get that flag recomputed below.
                            needsUpdate = CheckForMissingElement(xmlText);

                            if (!string.IsNullOrEmpty(xmlText))
                            {
                                // XmlToObject returns null on bad XML rather than throwing, so the
                                // fallback at the next assignment covers both a corrupt file and
                                // an exception.
                                xml = xmlText.XmlToObject<FavoriteItems>();
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    _logger.Error(e, "Favorites.xml appears to be corrupt. Reinitializing Favorites.");
                }

                FavoriteItems = xml ?? new FavoriteItems();
                FavoriteNodes.Clear();

                var favorites = _honeycombContainer.Services.OfType<ServiceAdapterServiceFavorites>().FirstOrDefault();

                // Reload the configuration from file.
                foreach (var favorite in FavoriteItems.Items.OrderBy(i_Item => i_Item.Name))
                {
                    // The CRUD service list is fetched again for each favorite item.
                    var realParentServices = _honeycombContainer.Services.OfType<IServiceCRUDable>();
                    var realParentServicesArray = realParentServices as IServiceCRUDable[] ?? realParentServices.ToArray();
                    if (realParentServicesArray.Any())
                    {
                        var realParentService =
                            realParentServicesArray.FirstOrDefault(i_Crudable => i_Crudable.Identity.Equals(favorite.ServiceId));

                        if (realParentService != null)
                        {
                            if (needsUpdate)
                            {
                                // Sets IsExecutable only in memory; it reaches disk on the next
                                // Save.
                                UpdatePermissions(favorite, realParentService);
                            }

                            // Kept only to confirm that the node still exists; the FavoriteNode
                            // built below receives the service and UID, not this resolved node.
                            var realWorldNode = RealNode(favorite, realParentService);
                            if (realWorldNode != null)
                            {
                                if (favorite.IsExecutable)
                                {
                                    ExecutableFavoriteNode favoriteNode = new ExecutableFavoriteNode(favorites, favorite.UID,
                                        favorite.Name, realParentService, favorite.HasChildren);
                                    FavoriteNodes.Add(favoriteNode);
                                }
                                else
                                {
                                    var favoriteNode = new FavoriteNode(favorites, favorite.UID, favorite.Name,
                                        realParentService, favorite.HasChildren);
                                    FavoriteNodes.Add(favoriteNode);
                                }
                            }
                        }
                    }
                }
            }
            return FavoriteNodes;
        }

        /// <summary>
        /// Blocks on the asynchronous read with Result, so the caller waits for the service lookup
        /// while holding the Load lock.
        /// </summary>
        private INode RealNode(FavoriteItem i_FavoriteItem, IServiceCRUDable i_RealParentService)
        {
            if (i_RealParentService == null) return null;

            var uuid = i_FavoriteItem.UID;
            return i_RealParentService.ReadFromUniqueIdentifier(_honeycombContainer.SecurityTokens, uuid)
                    .Result;
        }

        /// <summary>
        /// Only ever sets the flag to true and never clears it.
        /// </summary>
        private void UpdatePermissions(FavoriteItem i_FavoriteItem, IServiceCRUDable i_RealParentService)
        {
            if (RealNode(i_FavoriteItem, i_RealParentService) is IContainsExecutionPayload)
            {
                i_FavoriteItem.IsExecutable = true;
            }
        }

        /// <summary>
        /// Takes the text from the first "&lt;Items&gt;" to the last "&lt;/Items&gt;", splits it on
        /// "&lt;/Items", and reports true if any piece lacks "&lt;IsExecutable&gt;". For example,
        /// two pieces where only one contains it gives true. If "&lt;Items&gt;" is absent, start is
        /// -1, Substring throws, and the catch returns false.
        /// </summary>
        private static bool CheckForMissingElement(string i_FavoritesXml)
        {
            try
            {
                int start = i_FavoritesXml.IndexOf("<Items>", StringComparison.Ordinal);
                int end = i_FavoritesXml.LastIndexOf("</Items>", StringComparison.Ordinal);
                string[] items = i_FavoritesXml.Substring(start, (end - start)).Split(new string[] { "</Items" }, StringSplitOptions.None);

                return !items.All(i_X => i_X.Contains("<IsExecutable>"));
            }
            catch (Exception)
            {
                // Let everything fall to the default - don't interrupt loading.
                return false;
            }
        }

        /// <summary>
        /// If FavoriteItems is null, ObjectToXml returns null and Save returns false without
        /// writing. An existing Favorites.xml is overwritten completely. Any I/O or serialization
        /// exception is logged and turned into false.
        /// </summary>
        public bool Save()
        {
            try
            {
                // Create (if not found) and save the settings
                string favoritesPath = GetFavoritesPath();

                if (!Directory.Exists(favoritesPath))
                    Directory.CreateDirectory(favoritesPath);

                String xml = FavoriteItems.ObjectToXml();
                if (string.IsNullOrEmpty(xml)) return false;

                lock (Lock)
                {
                    using (StreamWriter w = new StreamWriter(Path.Combine(favoritesPath, @"Favorites.xml")))
                    {
                        // Write to XML File
                        w.Write(xml);

                        // Close this XML file
                        w.Close();
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "Failed to save to Favorites.xml");
                return false;
            }
		}

        #endregion IAdapter

        /// <summary>
        /// Accepts only nodes that know their parent service and returns false for others. The item
        /// list and the node list are toggled separately by UID, so a UID present in one list and
        /// missing from the other is removed from the first and added to the second. The result is
        /// true only when a node was added. An empty nickname falls back to the node's Name.
        /// </summary>
        public async Task<bool> ToggleFavorite(INode i_Node, string i_Nickname = "")
        {
            if (!(i_Node is IParentService parentalNode))
            {
                return false;
            }

            // Create a nickname if there isn't one provided
            var nickname = i_Nickname != string.Empty ? i_Nickname : i_Node.Name;

            IsFavorite = false;

            var hasChildren = false;

            if (i_Node is IContainer container)
            {
                hasChildren = container.HasChildren;
            }

            // Ensures the model exists before it is searched; after the first call this returns
            // the cached lists.
            Load();

            // no favorites node to work with
            if (FavoriteItems == null) return false;

            // no favorite nodes to work with
            if (FavoriteNodes == null) return false;

            // Attempt to resolve the selected favorite and assert the state:
            //  - Null: its not a favorite
            //  - NotNull: its a favorite
            var favoriteSelected = FavoriteItems.Items.FirstOrDefault(i_Product => i_Product.UID.Equals(i_Node.UID));

            if (favoriteSelected != null)
            {
                // is favorited, remove
                FavoriteItems.Items.Remove(favoriteSelected);
            }
            else
            {
                // toggle for as favorite
                var item = new FavoriteItem
                {
                    ServiceId = parentalNode.ParentService.Identity,
                    UID = i_Node.UID,
                    Name = nickname,
                    HasChildren = hasChildren
                };

                if (i_Node is IContainsExecutionPayload)
                {
                    item.IsExecutable = true;
                }

                // is a favorite, add
                FavoriteItems.Items.Add(item);

                // Telemetry is sent only when a favorite is added, never when one is removed.
                _telemetryClient.TrackEvent("FavoriteCreatedEvent");
            }

            // save the event
            Save();

            // Perform the same operation for the FavoriteNodes - we need to account for those loaded in them.
            var favorites = _honeycombContainer.Services.OfType<ServiceAdapterServiceFavorites>().FirstOrDefault();
            var nodeSelected =
                FavoriteNodes.FirstOrDefault(i_Product => i_Product.UID.Equals(i_Node.UID));

            if (nodeSelected != null)
            {
                // is favorited, remove
                FavoriteNodes.Remove(nodeSelected);
            }
            else
            {
                // toggle for as favorite
                FavoriteNode node;
                if (i_Node is IContainsExecutionPayload)
                {
                    node = new ExecutableFavoriteNode(favorites, i_Node.UID, nickname, parentalNode.ParentService, hasChildren);
                }
                else
                {
                    node = new FavoriteNode(favorites, i_Node.UID, nickname, parentalNode.ParentService, hasChildren);
                }

                FavoriteNodes.Add(node);
                IsFavorite = true;
            }

            // Listeners receive the favorites service, so they refresh the whole favorites view
            // rather than a single node.
            await _mediator.NotifyColleagues(MessageSecurity.Service_Changed, favorites, false);
            return IsFavorite;
        }

        /// <summary>
        /// Saves the file once per node removed. It sends a single notification at the end, even
        /// when the collection is empty, and always returns false.
        /// </summary>
        public async Task<bool> RemoveFavorites(ObservableCollection<INode> i_FavoriteNodes, string i_Nickname = "")
        {
            foreach (var node in i_FavoriteNodes)
            {
                Load();

                // no favorites node to work with
                if (FavoriteItems == null) return false;

                // no favorite nodes to work with
                if (FavoriteNodes == null) return false;

                // Attempt to resolve the selected favorite and assert the state:
                //  - Null: its not a favorite
                //  - NotNull: its a favorite
                var favoriteSelected =
                    FavoriteItems.Items.FirstOrDefault(i_Product => i_Product.UID.Equals(node.UID));

                if (favoriteSelected != null)
                {
                    // is favorited, remove
                    FavoriteItems.Items.Remove(favoriteSelected);
                }

                // save the event
                Save();

                // Perform the same operation for the FavoriteNodes - we need to account for those loaded in them.
                var nodeSelected =
                    FavoriteNodes.FirstOrDefault(i_Product => i_Product.UID.Equals(node.UID));

                if (nodeSelected != null)
                {
                    // is favorited, remove
                    FavoriteNodes.Remove(nodeSelected);
                }
            }

            var favorites = _honeycombContainer.Services.OfType<ServiceAdapterServiceFavorites>().FirstOrDefault();
            await _mediator.NotifyColleagues(MessageSecurity.Service_Changed, favorites, false);
            return false;
        }

        /// <summary>
        /// Same as Load, exposed as an IList.
        /// </summary>
        public IList<FavoriteNode> GetFavoriteNodes()
        {
            return Load();
        }

        /// <summary>
        /// Skips null entries and compares UIDs exactly.
        /// </summary>
        public FavoriteNode FindFavoriteNode(String i_UniqueIdentifier)
        {
            Load();

            return FavoriteNodes?.Where(i_FavoriteNode => i_FavoriteNode != null).FirstOrDefault(i_FavoriteNode =>
                i_FavoriteNode.UID.Equals(i_UniqueIdentifier));
        }

        /// <summary>
        /// Returns null when no nickname entry matches or when either list is null.
        /// </summary>
        public String FindNodeNicknameItem(String i_UniqueIdentifier)
        {
            Load();
            return FavoriteItems?.NicknameItems?.Where(i_NicknameItem => i_NicknameItem!=null).FirstOrDefault(i_Item =>
                i_Item.UID.Equals(i_UniqueIdentifier))?.Nickname;
        }

        /// <summary>
        /// Matches the item by the inner node's UID, not by the favorite's own UID. The name is
        /// taken from a nickname entry if one exists, otherwise from the inner node. The change is
        /// not saved here.
        /// </summary>
        public void UpdateFavoriteItem(FavoriteNode i_FavoriteNode)
        {
            if (i_FavoriteNode.InnerNode == null) return;

            var favoriteItem = FavoriteItems?.Items?.FirstOrDefault(i_Product =>
                i_Product.UID.Equals(i_FavoriteNode.InnerNode.UID));

            if (favoriteItem == null) return;

            favoriteItem.HasChildren = i_FavoriteNode.HasChildren;

            var nickname =
                FavoriteItems?.NicknameItems?.FirstOrDefault(i_Product =>
                    i_Product.UID.Equals(i_FavoriteNode.InnerNode?.UID));
            favoriteItem.Name = nickname != null ? nickname.Nickname : i_FavoriteNode.InnerNode?.Name;
        }

        /// <summary>
        /// Does not call Load, so nothing happens until the lists exist. The name is replaced only
        /// when a nickname or an inner node exists; the matching item is then updated through
        /// UpdateFavoriteItem.
        /// </summary>
        public void UpdateFavoriteNode(INode i_Node)
        {
            var containedNode = FavoriteNodes?.FirstOrDefault(i_Product =>
                    i_Product.UID.Equals(i_Node.UID));

            if (containedNode != null)
            {
                var nickname =
                    FavoriteItems?.NicknameItems?.FirstOrDefault(i_Product =>
                        i_Product.UID.Equals(containedNode.InnerNode?.UID));

                if (nickname?.Nickname != null || containedNode.InnerNode != null)
                {
                    containedNode.Name = nickname != null ? nickname.Nickname : containedNode.InnerNode?.Name;
                }

                this.UpdateFavoriteItem(containedNode);
            }
        }

        /// <summary>
        /// An empty nickname removes an existing nickname entry. A non-empty one updates the
        /// existing entry or adds a new one, tagged with the parent service's Identity. The file is
        /// then saved and the affected favorite is renamed.
        /// </summary>
        public async Task UpdateNickname(INode i_Node, string i_Nickname)
        {
            if (!(i_Node is IParentService parentalNode))
            {
                return;
            }

            Load();

            // no favorites node to work with
            if (FavoriteItems == null) return;

            // no favorite nodes to work with
            if (FavoriteNodes == null) return;

            // find the nickname item
            var nicknameItem =
                FavoriteItems.NicknameItems?.FirstOrDefault(i_Product => i_Product.UID.Equals(i_Node.UID));

            if (nicknameItem != null)
            {
                if (i_Nickname != string.Empty)
                {
                    nicknameItem.Nickname = i_Nickname;
                }
                else
                {
                    FavoriteItems.NicknameItems?.Remove(nicknameItem);
                }
            }
            else
            {
                if (i_Nickname != string.Empty)
                {
                    var item = new NicknameItem
                    {
                        ServiceId = parentalNode.ParentService.Identity,
                        UID = i_Node.UID,
                        Nickname = i_Nickname,
                    };

                    // is a favorite, add
                    FavoriteItems.NicknameItems?.Add(item);
                }
            }

            // save the event
            Save();

            var favorites = _honeycombContainer.Services.OfType<ServiceAdapterServiceFavorites>().FirstOrDefault();

            var changedNode = i_Node;
            // A FavoriteNode is turned into its inner node first, because UpdateFavoriteNode
            // matches favorites by the real node's UID.
            if (i_Node is FavoriteNode node)
            {
                changedNode = node.InnerNode;
            }

            UpdateFavoriteNode(changedNode);

            // Unlike the other operations, this notification carries the edited node itself rather
            // than the favorites service.
            await _mediator.NotifyColleagues(MessageSecurity.Service_Changed, i_Node, false);
        }
    }

    #region RootNode
    /// <summary>
    /// Root entry that stands for a whole CRUD service: its Name and UID come from the service's
    /// Name and Identity, and it always reports that it has children.
    /// </summary>
    public class RootNode : IRootNode
    {

        public RootNode(IServiceCRUDable i_ParentService)
        {
            Name = i_ParentService.Name;
            UID = i_ParentService.Identity;
            ParentService = i_ParentService;
            HasChildren = true;
        }

        #region IModelItem implementation

        public string Name { get; set; }

        public string UID { get; }

        #endregion IModelItem implementation

        #region IContainer implementation

        public IServiceCRUDable ParentService { get; set; }
        public Boolean HasChildren { get; set; }

        #endregion IContainer implementation
    }

    #endregion
}
