/*
 * Presents the favorites held in a FavoritesContainer as one service, where each FavoriteNode
 * wraps an InnerNode and records the RealParentService that owns it. Reading with no parent lists
 * the favorites. Reading, executing, updating thumbnails and looking up by unique identifier with
 * a favorite unwrap it and forward the inner node to its owning service. Create, Update, Delete
 * and the branch operations return a not-supported message instead of acting. The container is
 * shared with the embedded tile item built in the constructor, and Read and ThumbnailLoad write it
 * back.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using NLog;
using Cannoli.v5_0.Base.Views;
using Cannoli.v5_0.Interfaces.Enums;
using Honeycomb.Sdk.v1_0.Adapter;
using Honeycomb.Sdk.v1_0.Adapter.Application.EventPublishers;
using Honeycomb.Sdk.v1_0.Adapter.Application.Execution;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Events;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_1.Adapter;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_2.Adapter.Home;
using Honeycomb.Sdk.v1_2.Adapter.Home.Start;
using Adapter.Service.Favorites.Embedded;
using Adapter.Service.Favorites.Models;
using Adapter.Service.Favorites.Properties;
using Adapter.Service.Favorites.Views.FavoritesDetailsScopeView;

namespace Adapter.Service.Favorites
{
    /// <summary>
    /// One object fills many service, view and home-element roles; both home-element CRUD
    /// properties return this instance, so the home element's content goes through the CRUD methods
    /// below.
    /// </summary>
    public class ServiceAdapterServiceFavorites : IServiceCRUDable,
        IAdapterService,
        IServiceBranchable,
        IAdapterView,
        IServiceThumbnailLoad,
        IServiceSecurity,
        IServiceThumbnailUpdate,
        IValidateViews,
        IEmbeddedTileItems,
        IServiceRequestExecution,
        IEventChannelPublisher,
        IEventObject,
        IHomeElementLabel,
        IHomeElementContentCRUDableService,
        IHomeElementStartContentCRUDableService
    {
        
        /// <summary>
        /// Source of every favorite node used here; it is saved after each root Read and updated
        /// after a favorite's thumbnail loads.
        /// </summary>
        private readonly FavoritesContainer _favoritesContainer;
        /// <summary>
        /// Vector path data that ThumbnailLoad writes into a root node's thumbnail Data as its
        /// icon.
        /// </summary>
        private const string ServiceIcon = "M12,17.27L18.18,21L16.54,13.97L22,9.24L14.81,8.62L12,2L9.19,8.62L2,9.24L7.45,13.97L5.82,21L12,17.27Z";
        public string Name => Resources.FavoritesView_Name_Favorites;

        /// <summary>
        /// Only a FavoriteNode is accepted, and the wrapped InnerNode is published rather than the
        /// favorite, so listeners act on the real node; cancellation and progress are not used.
        /// </summary>
        public async Task<ExecutionStates> RequestExecution(INode i_ExecuteObjects, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            if (!(i_ExecuteObjects is FavoriteNode favoriteNode))
            {
                // we only support executing favorite nodes
                return ExecutionStates.FailedNotSupported;
            }

            IList<INode> execObjects = new List<INode> {favoriteNode.InnerNode};
            // The publish is awaited inside the using block, so the channel is disposed only after
            // publishing has finished.
            using (var channel = new GlobalEventChannel<IApplicationStatePublisher>(this))
            {
                await channel.PublishAsync(this, execObjects.AsTask());
            }

            return ExecutionStates.Executed;
        }

        /// <summary>
        /// ReadFromUniqueIdentifier compares service identities with this value to avoid querying
        /// itself.
        /// </summary>
        public string Identity => "AdapterServiceFavorites";

        public IList<IView> Views { get; }

        public IList<IEmbeddedTileItem> Items { get; set; }

        public string HomeElementLabel => Resources.FavoritesView_Name_Favorites;

        public IServiceCRUDable HomeElementContentCRUDableService => this;
        public IServiceCRUDable HomeElementStartContentCRUDableService => this;

        /// <summary>
        /// The content button comes from the global IoC container, so that container must be
        /// configured before this service is built.
        /// </summary>
        public ServiceAdapterServiceFavorites(FavoritesContainer i_FavoritesContainer)
        {
            _favoritesContainer = i_FavoritesContainer;
            Views = new List<IView>
            {
                new EmbeddedFavoritesDetailsScopeViewContainer(
                    Cannoli.IoC.Current.Container.GetInstance<EmbeddedFavoritesDetailsScopeViewContentButton>()
                )
            };
            Items = new List<IEmbeddedTileItem>
            {
                new EmbeddedFavoriteTileItem(i_FavoritesContainer)
            };
        }

        

        /// <summary>
        /// The node in the result is null, so callers have to check it and show the message.
        /// </summary>
        public async Task<Tuple<INode, string>> Create<T>(IList<ISecurityToken> i_SecurityTokens,
            INode i_Parent,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null) where T : INode
        {
            return new Tuple<INode, string>(null, Resources.ServiceAdapterServiceFavorites_Function_Not_supported);
        }

        public async Task<Tuple<bool, string>> Update(IList<ISecurityToken> i_SecurityTokens,
            INode i_Node,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            return new Tuple<bool, string>(false, Resources.ServiceAdapterServiceFavorites_Function_Not_supported);
        }

        /// <summary>
        /// There are three cases: no parent lists the favorites, a favorite parent is forwarded to
        /// its owning service, and any other parent gets the not-supported message.
        /// </summary>
        public async Task<Tuple<IList<INode>, string>> Read<T>(IList<ISecurityToken> i_SecurityTokens,
            INode i_Parent = null,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null) where T : INode
        {
            // Root listing; a null message in the result means success.
            if (i_Parent == null)
            {
                var nodes = new ObservableCollection<INode>();
                // The favorites are copied with ToList before the loop, so only this snapshot is
                // added to the collection.
                foreach (var favNode in _favoritesContainer.GetFavoriteNodes().ToList())
                {
                    nodes.Add(favNode);
                }
                // The container is saved after every root listing, even when nothing changed.
                _favoritesContainer.Save();
                return new Tuple<IList<INode>, string>(nodes, null);
            }
            
            // A favorite's children are the children of its inner node as read by the owning
            // service; a null cancellation token is passed and progress is not forwarded.
            if (i_Parent is FavoriteNode favNode2)
            {
                return await favNode2.RealParentService.Read<T>(
                    i_SecurityTokens,
                    favNode2.InnerNode,
                    null);
            }
            
            return new Tuple<IList<INode>, string>(null, Resources.ServiceAdapterServiceFavorites_Function_Not_supported);
        }

        public async Task<Tuple<bool, string>> Delete(IList<ISecurityToken> i_SecurityTokens,
            INode i_Node,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            return new Tuple<bool, string>(false, Resources.ServiceAdapterServiceFavorites_Function_Not_supported);
        }

        /// <summary>
        /// A favorite whose UID matches returns its InnerNode, not the favorite. Otherwise each
        /// favorite's owning service is asked in turn and the first non-null answer wins. For
        /// example, with favorites owned by services X and Y and no UID match, X is queried and
        /// then Y only if X returns null. With no favorites the result is null and no service is
        /// asked.
        /// </summary>
        public async Task<INode> ReadFromUniqueIdentifier(IList<ISecurityToken> i_SecurityTokens,
            string i_UniqueIdentifier,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            var idFavoriteNodes = _favoritesContainer.GetFavoriteNodes();
            var favoriteNode = idFavoriteNodes.FirstOrDefault(i_X => i_X.UID == i_UniqueIdentifier);
            // A matching favorite with a null InnerNode falls through to the service search.
            if (favoriteNode?.InnerNode != null)
            {
                return favoriteNode.InnerNode;
            }

            // There is one entry per favorite, so a service that owns several favorites may be
            // asked several times.
            var consumeServices = idFavoriteNodes.Select(i_FavNode => i_FavNode.RealParentService).ToList();
            
            foreach (var serv in consumeServices)
            {
                // Skipping this service's own identity keeps the lookup from calling back into
                // this method.
                if (serv.Identity == Identity)
                {
                    continue;
                }
                
                var nod = await serv.ReadFromUniqueIdentifier(i_SecurityTokens, 
                    i_UniqueIdentifier,
                    i_CancellationToken,
                    i_Progress);
                if (nod != null)
                {
                    return nod;
                }
            }
            
            
            return null;
        }

        /// <summary>
        /// The branch operations are unsupported, like Create, Update and Delete.
        /// </summary>
        public async Task<Tuple<IBranchable, string>> CreateNext(IList<ISecurityToken> i_SecurityTokens,
            IBranchable i_Node,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            return new Tuple<IBranchable, string>(null, Resources.ServiceAdapterServiceFavorites_Function_Not_supported);
        }

        public async Task<Tuple<IList<IBranchable>, string>> ReadAll(IList<ISecurityToken> i_SecurityTokens,
            IBranchable i_Node,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            return new Tuple<IList<IBranchable>, string>(null, Resources.ServiceAdapterServiceFavorites_Function_Not_supported);
        }

        public async Task<Tuple<bool, string>> DeleteAt(IList<ISecurityToken> i_SecurityTokens,
            IBranchable i_Node,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            return new Tuple<bool, string>(false, Resources.ServiceAdapterServiceFavorites_Function_Not_supported);
        }

        /// <summary>
        /// Case order decides which case handles a node: null first, then IRootNode, then
        /// FavoriteNode, then IParentService, so a node matching several types takes the earliest
        /// case.
        /// </summary>
        public async Task<bool> ThumbnailLoad(IList<ISecurityToken> i_SecurityTokens,
            IHasThumbnail i_Node,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            switch (i_Node)
            {
                case null:
                    return false;
                case IRootNode _:
                    i_Node.Data = ServiceIcon;
                    return true;
                // The favorite loads its own thumbnail, and the container is then updated so the
                // stored entry holds the new data.
                case FavoriteNode favNode:
                    var recursiveRet = await favNode.LoadThumbnailData(i_SecurityTokens,
                        i_Node,
                        i_CancellationToken,
                        i_Progress);
                    _favoritesContainer.UpdateFavoriteNode(favNode);
                    return recursiveRet;
                // Other nodes go to their parent service when it can load thumbnails, without
                // progress; any exception is logged and reported as false.
                case IParentService pServ:
                    try
                    {
                        return pServ.ParentService is IServiceThumbnailLoad serv && await serv.ThumbnailLoad(i_SecurityTokens, i_Node,
                            i_CancellationToken,
                            null);
                    }
                    catch (Exception ex)
                    {
                        _logger.Error(ex);
                        return false;
                    }
                default:
                    return false;
            }
        }

        /// <summary>
        /// Delete, Update and Create permissions for IProduct are denied, compared with ==; every
        /// other permission returns true.
        /// </summary>
        public bool IsAllowableActivity(IList<ISecurityToken> i_SecurityTokens,
            IPermission i_Permission,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            if (i_Permission == PermissionFactory<Delete, IProduct>.Get())
            {
                return false;
            }
                    
            if (i_Permission == PermissionFactory<Update, IProduct>.Get())
            {
                return false;
            }
                    
            return i_Permission != PermissionFactory<Create, IProduct>.Get();
        }

        /// <summary>
        /// Used only by the catch block in ThumbnailLoad.
        /// </summary>
        private readonly Logger _logger = LogManager.GetCurrentClassLogger();

        public ChannelProvider ChannelProvider { get; } = new ChannelProvider();
        
        /// <summary>
        /// This is all or nothing: if any node is not a FavoriteNode, no view is returned. An empty
        /// node list passes that check but validates no view, because realNodeList is empty.
        /// </summary>
        public List<IEmbeddedStaticContentView> ValidateViews(List<INode> i_Nodes, List<IEmbeddedStaticContentView> i_EmbeddedContentViews)
        {
            var viewsToReturn = new List<IEmbeddedStaticContentView>();
            if (!i_Nodes.All(i_X => i_X is FavoriteNode))
            {
                return viewsToReturn;
            }

            var realNodeList = new List<INode>();
            foreach (var node in i_Nodes)
            {
                if (node is FavoriteNode favoriteNode)
                {
                    // A favorite without an inner node is validated as itself.
                    realNodeList.Add(favoriteNode.InnerNode ?? favoriteNode);
                }
            }
            
            i_EmbeddedContentViews.ForEach(i_EmbeddedStaticContentView =>
            {
                // Every view's content is set to Loaded before validation, including views that
                // are not returned.
                var contentView = i_EmbeddedStaticContentView.Content as ViewBase;
                if (contentView != null && contentView.State != States.Loaded)
                {
                    contentView.State = States.Loaded;
                }
                
                // IValidateItems is checked before IValidate, so a view implementing both is
                // validated against the whole list. An IValidate view sees only the last node; for
                // example, for favorites [f1, f2] it sees f2's inner node.
                switch (i_EmbeddedStaticContentView)
                {
                    case IValidateItems validateItems:
                    {
                        if (realNodeList.Any() && validateItems.Validate(realNodeList, null, null))
                        {
                            viewsToReturn.Add(i_EmbeddedStaticContentView);
                        }

                        break;
                    }
                    case IValidate validate:
                    {
                        if (realNodeList.Any() && validate.Validate(realNodeList.Last(), null, null))
                        {
                            viewsToReturn.Add(i_EmbeddedStaticContentView);
                        }

                        break;
                    }
                }
            });

            return viewsToReturn;
        }
        /// <summary>
        /// Returns false without calling any service if the node is not a favorite, has no inner
        /// node, or its owning service cannot update thumbnails.
        /// </summary>
        public async Task<bool> UpdateThumbnail(IList<ISecurityToken> i_SecurityTokens,
            INode i_Node,
            string i_ImageFullFilename,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            if (!(i_Node is FavoriteNode favNode))
            {
                return false;
            }

            if (favNode.InnerNode == null)
            {
                return false;
            }
            
            if (!(favNode.RealParentService is IServiceThumbnailUpdate serv))
            {
                return false;
            }

            var success = await serv.UpdateThumbnail(i_SecurityTokens,
                favNode.InnerNode,
                i_ImageFullFilename,
                i_CancellationToken,
                i_Progress);

            // After the owning service accepts the image, the favorite's cached Data is cleared
            // and reloaded from the inner node. If the inner node is not IHasThumbnail, success is
            // still returned but the favorite's data stays unchanged.
            if (success)
            {
                if (favNode.InnerNode is IHasThumbnail thumbP)
                {
                    favNode.Data = null;
                    await favNode.LoadThumbnailData(i_SecurityTokens,
                        thumbP,
                        i_CancellationToken,
                        i_Progress);
                }
            }
            return success;
        }
    }
}
