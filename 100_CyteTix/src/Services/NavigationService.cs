/*
 * Keeps a navigable tree of nodes read from CRUD services: TreeCollection holds one root TreeNode
 * per service, NavigatedNode is the node being browsed, and ActiveCollection mirrors its children.
 * Initialize builds the roots, InitializeNode reads a node's children through its parent service's
 * Read and starts thumbnail loads, and Navigate switches NavigatedNode and refills
 * ActiveCollection. ReinitializeService, ReinitializeNode and RefreshNode mark nodes unloaded and
 * run InitializeNode again, restoring navigation and selection where they can. Setting
 * SelectedItemsList syncs SelectedItems, SelectedItem and IsMultiSelection and raises
 * SelectedItemsChanged, whose constructor-registered handler calls UpdateDetails to build the
 * SelectedDetails message on the dispatcher.
 */
using System;
using System.Collections;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using CyteTix.Interfaces;
using CyteTix.Models;
using CyteTix.Properties;
using Microsoft.Practices.ObjectBuilder2;
using NLog;
using static Cannoli.v5_0.Base.ViewModels.Simple.SimpleModelBase;
using static NuGet.CollectionExtensions;
using IRootNode = Honeycomb.Sdk.v1_1.Adapter.Service.Nodes.IRootNode;

namespace CyteTix.Services
{
    public class NavigationService : SimpleModelBase, INavigationService
    {
        private readonly Logger _logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Each handler shape passes the sender, the previous value and the new value; every setter
        /// that raises one reads the old value before calling Set, so both can be reported.
        /// </summary>
        public delegate void ItemChangedHandler<T>(object i_Sender, T i_OldTreeNode, T i_NewTreeNode);

        public delegate void MouseOverItemChangedHandler<T>(object i_Sender, T i_OldTreeNode, T i_NewTreeNode);

        public delegate void MouseDoubleClickItemChangedHandler<T>(object i_Sender, T i_OldTreeNode, T i_NewTreeNode);

        public delegate void ItemsChangeHandler<T>(object i_Sender, T i_OldTreeNodes, T i_NewTreeNodes);

        /// <summary>
        /// Supplies the registered Services and the SecurityTokens passed to every Read and
        /// ThumbnailLoad call.
        /// </summary>
        private readonly IHoneycombContainer _container;
        /// <summary>
        /// Receives SelectNavigationService(this) on each non-null SelectedItemsList assignment.
        /// </summary>
        private readonly INavigationManager _navigationManager;
        /// <summary>
        /// Written by both the SelectedItem and SelectedItemsList setters, so it holds the service
        /// of whichever ran last; after a multi-selection it is the first selected item's service.
        /// </summary>
        public IServiceCRUDable ParentService { get; private set; }
        /// <summary>
        /// Set by InitializeNode on each read: true when Read returns null children, false
        /// otherwise, including for an empty child list.
        /// </summary>
        public bool ServiceUnavailable { get => Get<bool>(); set => Set(value); }

        /// <summary>
        /// Navigate raises this with NavigatedNode as sender; both Initialize overloads raise it
        /// once before reloading services and once after, with a null sender.
        /// </summary>
        public event EventHandler ActiveCollectionChanged;
        public event ItemChangedHandler<Detail> SelectedDetailsChanged;
        public event ItemChangedHandler<TreeNode> SelectedItemChanged;
        public event MouseOverItemChangedHandler<TreeNode> MouseOverItemChanged;
        public event MouseDoubleClickItemChangedHandler<TreeNode> MouseDoubleClickItemChanged;
        public event ItemsChangeHandler<ObservableCollection<TreeNode>> SelectedItemsChanged;
        /// <summary>
        /// Makes the Set on SelectedDetails and the raising of SelectedDetailsChanged one step, so
        /// concurrent callers cannot interleave between them.
        /// </summary>
        private readonly object _selectedDetailsLock = new object();

        public TreeNode NavigatedNode
        {
            get => Get<TreeNode>();
            // Moves the CollectionChanged subscription from the old node's Children to the new
            // node's, so only the navigated node's children reach ChildrenOnCollectionChanged.
            // Navigating from A to B unhooks A.Children and hooks B.Children; when Set reports no
            // change, it returns early and never subscribes twice.
            private set
            {
                TreeNode currentNode = NavigatedNode;
                if (!Set(value))
                {
                    return;
                }
                if (currentNode?.Children != null)
                {
                    currentNode.Children.CollectionChanged -= ChildrenOnCollectionChanged;
                }

                if (NavigatedNode?.Children != null)
                {
                    NavigatedNode.Children.CollectionChanged += ChildrenOnCollectionChanged;
                }
            }
        }

        public ObservableCollection<TreeNode> TreeCollection { get => Get<ObservableCollection<TreeNode>>(); private set => Set(value); }
        public ObservableCollection<TreeNode> ActiveCollection { get => Get<ObservableCollection<TreeNode>>(); private set { Set(value); } }
        /// <summary>
        /// Builds a new copy on every read. With CollectionLimit 3 and ten active items it holds
        /// the first three; with -1 (the constructor default) or 0 it holds all. Because it is
        /// derived, its change must be raised by hand, as the CollectionLimit setter and Initialize
        /// do.
        /// </summary>
        public ObservableCollection<TreeNode> LimitedActiveCollection => new ObservableCollection<TreeNode>(CollectionLimit >= 1 ? ActiveCollection.Take(CollectionLimit) : ActiveCollection);

        public int CollectionLimit
        {
            get => Get<int>();
            set
            {
                Set(value);
                this.RaisePropertyChanged(nameof(LimitedActiveCollection));
            }
        }

        /// <summary>
        /// Only the stack's count matters, since IsBusy is Count != 0. Two overlapping operations
        /// push twice, and the first to finish pops back to one, so IsBusy stays true until the
        /// second ends. Each false must follow a matching true, because Pop on an empty stack
        /// throws InvalidOperationException.
        /// </summary>
        private readonly Stack<bool> _isBusyStack = new Stack<bool>();
        public bool IsBusy
        {
            get => _isBusyStack.Count != 0;
            set
            {
                // Pushing and poping is necessary here as this method can be called multiple times in a short period.
                // The Popping will ensure the correct state for the busy indicator.
                if (value)
                {
                    _isBusyStack.Push(true);
                }
                else
                {
                    _isBusyStack.Pop();
                }

                // Raises IsBusy through Dispatcher.Invoke when CheckAccess is false, so a change
                // made off the UI thread notifies on the UI thread; on it the event is raised directly.
                if (!Dispatcher.CheckAccess())
                {
                    Dispatcher.Invoke(() => this.RaisePropertyChanged(nameof(IsBusy)));
                }
                else
                {
                    this.RaisePropertyChanged(nameof(IsBusy));
                }
            }
        }

        public TreeNode MouseOverItem
        {
            get => Get<TreeNode>();
            set
            {
                // MouseOverItemChanged fires only when Set reports a real change.
                TreeNode oldItem = MouseOverItem;
                if (Set(value))
                {
                    MouseOverItemChanged?.Invoke(this, oldItem, value);
                }
            }
        }

        public TreeNode MouseDoubleClickItem
        {
            get => Get<TreeNode>();
            set
            {
                // Unlike the other item setters, this raises its event on every assignment, even
                // when the same node is set again, so repeated double-clicks on one node each
                // notify.
                TreeNode oldItem = MouseDoubleClickItem;
                Set(value);
                MouseDoubleClickItemChanged?.Invoke(this, oldItem, value);
            }
        }

        public TreeNode SelectedItem
        {
            get => Get<TreeNode>();
            set
            {
                // SelectedItemChanged fires only on a real change, but ParentService is refreshed
                // on every assignment, and a null item clears it.
                TreeNode oldItem = SelectedItem;
                if (Set(value))
                {
                    SelectedItemChanged?.Invoke(this, oldItem, value);
                }
                ParentService = value?.GetParentService();
            }
        }

        public IList SelectedItemsList
        {
            get => Get<IList>();
            set
            {
                // Copies the old selection first because SelectedItems is cleared and refilled in
                // place below; without the copy, the event would receive the same instance as both
                // old and new.
                ObservableCollection<TreeNode> oldItems = null;
                if (SelectedItemsList != null)
                {
                    oldItems = new ObservableCollection<TreeNode>(SelectedItems);
                }

                Set(value);

                // A null list is stored but ends the sync here: SelectedItems keeps its previous
                // contents, and no event or manager call happens.
                if (value == null)
                {
                    return;
                }

                // Entries that are not TreeNode are dropped, so SelectedItems can be shorter than
                // the bound list.
                SelectedItems.Clear();
                foreach (object item in value)
                {
                    if (item is TreeNode node)
                    {
                        SelectedItems.Add(node);
                    }
                }

                // We need to sync 2 similar collections because of the limitation of .NET XAML and lack of binding support
                if (SelectedItems?.Count > 1)
                {
                    IsMultiSelection = true;
                    SelectedItem = null;
                }
                else
                {
                    // With one item or none the multi-selection flag is cleared, so UpdateDetails
                    // shows the single item again.
                    IsMultiSelection = false;
                    if (SelectedItems.Any())
                    {
                        // The last element becomes the single item; with one element, that is the
                        // element itself.
                        SelectedItem = SelectedItems.LastOrDefault();
                    }
                }

                // The flags and SelectedItem are already final here, so the constructor's handler,
                // which runs UpdateDetails from the event, sees the finished selection.
                _navigationManager.SelectNavigationService(this);
                SelectedItemsChanged?.Invoke(this, oldItems, SelectedItems);
                // Uses the first selected item, whereas the single-selection path above used the
                // last.
                ParentService = SelectedItems?.FirstOrDefault()?.GetParentService();
            }
        }

        public ObservableCollection<TreeNode> SelectedItems { get => Get<ObservableCollection<TreeNode>>(); set => Set(value); }
        public bool IsMultiSelection { get => Get<bool>(); set => Set(value); }

        public Detail SelectedDetails
        {
            get => Get<Detail>();
            set
            {
                // Read outside the lock, while the comparison in Set and the event raise happen
                // together inside it; assigning the current value returns without an event.
                Detail old = SelectedDetails;
                lock (_selectedDetailsLock)
                {
                    if (!Set(value))
                    {
                        return;
                    }
                    SelectedDetailsChanged?.Invoke(this, old, value);
                }
            }
        }

        /// <summary>
        /// The three collections are created first because Clear, Navigate and the
        /// SelectedItemsList setter call methods on them without null checks.
        /// </summary>
        public NavigationService(IHoneycombContainer i_Container, INavigationManager i_NavigationManager)
        {
            TreeCollection = new ObservableCollection<TreeNode>();
            ActiveCollection = new ObservableCollection<TreeNode>();
            SelectedItems = new ObservableCollection<TreeNode>();

            _container = i_Container;
            _navigationManager = i_NavigationManager;
            CollectionLimit = -1;

            // This handler ties SelectedItemsList changes to the details panel; Navigate and
            // ChildrenOnCollectionChanged do not go through it.
            SelectedItemsChanged += (a, d, e) =>
            {
                UpdateDetails();
            };
        }

        /// <summary>
        /// Replaces the whole tree with a single root for the given service; a null service returns
        /// false before anything is cleared.
        /// </summary>
        public async Task<bool> Initialize(IServiceCRUDable i_ActiveServiceUpdated)
        {
            if (i_ActiveServiceUpdated == null) return false;
            Dispatcher.Invoke(Clear);
            TreeNode serviceNode = new TreeNode(new RootNode(i_ActiveServiceUpdated));
            TreeCollection.Add(serviceNode);
            Dispatcher.Invoke(() => ActiveCollection.Add(serviceNode));
            // Parallel.ForEach does not await async lambdas: it returns once each one reaches its
            // await, so thumbnail loads can still be running during the navigation below, and
            // their errors are only logged.
            Parallel.ForEach(TreeCollection, async i_RootNode =>
            {
                IServiceCRUDable parentService = i_RootNode.GetParentService();
                INode node = i_RootNode.Current;
                if (parentService is IServiceThumbnailLoad thumbnailService)
                {
                    try
                    {
                        await Task.Run(() => thumbnailService.ThumbnailLoad(_container.SecurityTokens, node as IHasThumbnail));
                    }
                    catch (Exception e)
                    {
                        _logger.Error(e);
                    }
                }
            });

            ActiveCollectionChanged?.Invoke(NavigatedNode, EventArgs.Empty);
            // Bracketed by the two ActiveCollectionChanged raises. It reloads only roots of this
            // service that were already loaded, and the root built above is a new node.
            ReinitializeService(i_ActiveServiceUpdated);
            ActiveCollectionChanged?.Invoke(null, EventArgs.Empty);

            // Navigates to the new root, which loads its children if needed;
            // LimitedActiveCollection is then raised because it is recomputed from
            // ActiveCollection.
            await Navigate(serviceNode);
            this.RaisePropertyChanged(nameof(LimitedActiveCollection));
            return true;
        }
        /// <summary>
        /// Builds one root per IServiceCRUDable in the container, on the calling thread and without
        /// navigating. Cast&lt;IAdapter&gt; throws InvalidCastException if such a service is not
        /// also an IAdapter.
        /// </summary>
        public void Initialize()
        {
            Clear();
            List<IAdapter> adapters = _container.Services.OfType<IServiceCRUDable>().Cast<IAdapter>().ToList();

            foreach (IAdapter parentService in adapters)
            {
                if (parentService is IServiceCRUDable service)
                {
                    TreeNode serviceNode = new TreeNode(new RootNode(service));
                    TreeCollection.Add(serviceNode);
                    ActiveCollection.Add(serviceNode);
                }
            }

            Parallel.ForEach(TreeCollection, async i_RootNode =>
            {
                IServiceCRUDable parentService = i_RootNode.GetParentService();
                INode node = i_RootNode.Current;
                if (parentService is IServiceThumbnailLoad thumbnailService)
                {
                    try
                    {
                        await Task.Run(() => thumbnailService.ThumbnailLoad(_container.SecurityTokens, node as IHasThumbnail));
                    }
                    catch (Exception e)
                    {
                        _logger.Error(e);
                    }
                }
            });

            ActiveCollectionChanged?.Invoke(NavigatedNode, EventArgs.Empty);

            foreach (IAdapter parentService in adapters)
            {
                ReinitializeService(parentService);
            }

            ActiveCollectionChanged?.Invoke(null, EventArgs.Empty);
        }

        /// <summary>
        /// Snapshots the selection and the navigated node first, because Navigate clears
        /// SelectedItem and the reload replaces child nodes. Roots are matched to the service by
        /// reference.
        /// </summary>
        private void ReinitializeService(IAdapter i_ParentService)
        {
            if (i_ParentService == null) return;
            List<TreeNode> selectedItems = SelectedItems.ToList();
            TreeNode navigatedNode = NavigatedNode;
            List<TreeNode> foundServices = new List<TreeNode>();
            TreeCollection.Where(i_Service => i_Service.GetParentService() == i_ParentService).ForEach(i_TreeNode => foundServices.Add(i_TreeNode));
            // These async lambdas are not awaited by Parallel.ForEach, so the method returns
            // before any reload or re-navigation finishes.
            Parallel.ForEach(foundServices, async i_TreeNode =>
            {

                // Roots that were never loaded are skipped, because they load on first navigation
                // anyway.
                if (!i_TreeNode.IsLoaded) return;

                // Clearing IsLoaded is what makes InitializeNode read again, since it sets
                // IsLoading only for unloaded nodes.
                i_TreeNode.IsLoaded = false;
                await InitializeNode(i_TreeNode);

                RaisePropertyChanged(nameof(TreeNode.Children));
                // Only when the user is browsing inside this service does it navigate again and
                // restore the snapshot; the last restored item becomes SelectedItem, as in the
                // SelectedItemsList setter.
                if (navigatedNode?.GetParentService() == i_ParentService)
                {
                    await Navigate(navigatedNode);
                    SelectedItems.Clear();
                    SelectedItems.AddRange(selectedItems);
                    SelectedItem = SelectedItems.LastOrDefault();
                    RaisePropertyChanged(nameof(SelectedItems));
                }
            });
        }

        /// <summary>
        /// Handles, in order: the navigated node itself (reload by navigating); a node not in
        /// ActiveCollection, or one whose parent service changed (reload the whole service);
        /// otherwise it swaps the child instance in its parent, restores the selection, refreshes
        /// the thumbnail and reloads the node's own children if they were loaded.
        /// </summary>
        public async Task ReinitializeNode(INode i_Node)
        {
            if (i_Node == null) return;
            List<TreeNode> selectedItems = SelectedItems.ToList();
            TreeNode navigatedNode = NavigatedNode;

            if (i_Node == navigatedNode?.Current)
            {
                // The early return still runs the finally, so IsBusy is always popped. If Navigate
                // throws, the error is logged and execution falls through to the lookup below.
                try
                {
                    IsBusy = true;
                    navigatedNode.IsLoaded = false;
                    await Navigate(navigatedNode);
                    return;
                }
                catch (Exception e)
                {
                    _logger.Error(e);
                }
                finally
                {
                    IsBusy = false;
                }
            }

            // SingleOrDefault throws InvalidOperationException if two active items share the UID.
            TreeNode item = ActiveCollection.Where(i_TreeNode => i_TreeNode.Current.UID == i_Node.UID).SingleOrDefault();

            if (item == null)
            {
                UninitializeServiceForNode(i_Node);
                return;
            }

            // A node whose parent service no longer matches its tree parent's service means the
            // tree is stale, so the whole service is reloaded instead of patching one child.
            if (i_Node is IParentService parentService)
            {
                if (item.Parent?.GetParentService() != parentService.ParentService)
                {
                    UninitializeServiceForNode(i_Node);
                    return;
                }
            }

            TreeNode oldChild = item.Parent?.Children.SingleOrDefault(i_Child => i_Child.Current.UID == i_Node.UID);
            if (oldChild != null)
            {
                item.Parent.Children.Remove(oldChild);
                TreeNode newChild = item.Parent.AddChild(i_Node);

                // The selection is rebuilt by UID because the old TreeNode instances were
                // replaced. With A and B (UIDs 1 and 2) selected, the loop collects the new
                // children with UIDs 1 and 2, and assigning them through SelectedItemsList
                // re-syncs the flags and raises the events.
                if (selectedItems.Count > 1)
                {
                    SelectedItemsList.Clear();
                    ObservableCollection<TreeNode> newSelection = new ObservableCollection<TreeNode>();
                    foreach (TreeNode child in item.Parent.Children)
                    {
                        foreach (TreeNode selectedItem in selectedItems)
                        {
                            if (child.Current.UID.Equals(selectedItem.Current.UID))
                            {
                                newSelection.Add(child);
                            }
                        }
                    }
                    SelectedItemsList = newSelection;
                }
                else
                {
                    SelectedItem = newChild;
                }

                // TreeNodes holds only children that have children of their own (see
                // InitializeNode), so the old entry may be absent and is swapped only when
                // present.
                TreeNode oldTreeNode = item.Parent.TreeNodes.SingleOrDefault(i_TreeNode => i_TreeNode.Current.UID == i_Node.UID);
                if (oldTreeNode != null)
                {
                    item.Parent.TreeNodes.Remove(oldTreeNode);
                    item.Parent.TreeNodes.Add(newChild);
                }

                if (newChild.Current is IHasThumbnail)
                {
                    await UpdateTreeNodeThumbnailOnCollection(TreeCollection, newChild);
                }

                RaisePropertyChanged(nameof(TreeNode.Children));
                RaisePropertyChanged(nameof(TreeNode.TreeNodes));
            }

            // Uses the loaded state of the instance found in ActiveCollection, not of the new
            // child added above.
            if (!item.IsLoaded) return;

            await Task.Run(async () =>
            {
                item.IsLoaded = false;
                await InitializeNode(item);
                RaisePropertyChanged(nameof(TreeNode.Children));
                if (navigatedNode?.Current.UID == i_Node.UID)
                {
                    await Navigate(navigatedNode);
                }
            });
        }

        /// <summary>
        /// Reparse tree nodes to udate information's for service
        /// </summary>
        private void UninitializeServiceForNode(INode i_Node)
        {
            // Acts only on IParentService nodes. It matches roots by service Identity rather than
            // by reference, and unlike ReinitializeService it reloads them whether or not they
            // were loaded, without restoring navigation or selection.
            if (i_Node == null) return;
            if (i_Node is IParentService parentService)
            {
                List<TreeNode> foundServices = new List<TreeNode>();
                TreeCollection.Where(i_X => i_X.GetParentService().Identity == parentService.ParentService.Identity).ForEach(i_TreeNode => foundServices.Add(i_TreeNode));

                Parallel.ForEach(foundServices, async i_TreeNode =>
                {
                    i_TreeNode.IsLoaded = false;
                    await InitializeNode(i_TreeNode);
                });
            }
        }

        /// <summary>
        /// Returns false for a null or already-loading node, when the service returns null
        /// children, or on an exception. It returns true otherwise, including for an already-loaded
        /// node or one without a parent service, in which case nothing is read.
        /// </summary>
        public async Task<bool> InitializeNode(TreeNode i_TreeNode)
        {
            if (i_TreeNode == null) return false;
            if (i_TreeNode.IsLoading) return false;
            i_TreeNode.IsBusy = true;

            try
            {

                IServiceCRUDable parentService = i_TreeNode.GetParentService();

                // The lock makes the IsLoaded check and the IsLoading set one step; IsLoading then
                // decides whether this call does the read.
                lock (i_TreeNode)
                {
                    if (!i_TreeNode.IsLoaded)
                    {
                        i_TreeNode.IsLoading = true;
                    }
                }
                if (i_TreeNode.IsLoading)
                {
                    Collection<TreeNode> childrenToAdd = new Collection<TreeNode>();

                    if (parentService != null)
                    {
                        // Root nodes are passed to Read as null, so the service lists its top
                        // level; any other node is read for its own children.
                        INode node = !(i_TreeNode.Current is IRootNode) ? i_TreeNode.Current : null;

                        var (children, _) = await Task.Run(async () => await parentService.Read<IProduct>(_container.SecurityTokens, node));
                        ServiceUnavailable = children == null;
                        // This return still runs the finally below. IsLoaded stays false, so the
                        // next navigation retries the read.
                        if (ServiceUnavailable) return false;

                        i_TreeNode.IsLoaded = true;
                        if (parentService is IServiceThumbnailLoad thumbnailService)
                        {
                            try
                            {
                                await Task.Run(() => thumbnailService.ThumbnailLoad(_container.SecurityTokens, node as IHasThumbnail));
                            }
                            catch (Exception e)
                            {
                                _logger.Error(e.Message);
                            }
                        }

                        // Children and TreeNodes are changed on the dispatcher. For the navigated
                        // node, the adds reach ChildrenOnCollectionChanged, which fills
                        // ActiveCollection; the Clear arrives as a Reset, which that handler
                        // ignores.
                        Dispatcher.Invoke(() =>
                        {
                            i_TreeNode.Children.Clear();
                            i_TreeNode.TreeNodes.Clear();
                            if (children == null || !children.Any()) return;
                            i_TreeNode.AddChildren(children);
                        });

                        // HasChildren is evaluated off the UI thread; a child that throws is
                        // logged by message and left out of TreeNodes.
                        await Task.Run(() =>
                        {
                            foreach (TreeNode child in i_TreeNode.Children)
                            {
                                try
                                {
                                    if (child.HasChildren)
                                    {
                                        childrenToAdd.Add(child);
                                    }
                                }
                                catch (Exception e)
                                {
                                    _logger.Error(e.Message);
                                }
                            }
                        });
                        Dispatcher.Invoke(() =>
                        {
                            i_TreeNode.TreeNodes.AddRange(childrenToAdd);
                        });
                        // ForEach takes the async lambda as a plain action, so these per-child
                        // thumbnail loads are not awaited and usually finish after InitializeNode
                        // has returned. Each load runs on its own STA thread, blocking that thread
                        // on the result, and then refreshes the child.
                        i_TreeNode.Children.AsParallel().ForEach(async i_X =>
                        {
                            try
                            {
                                i_X.IsBusy = true;
                                if (parentService is IServiceThumbnailLoad serviceThumbnail)
                                {
                                    await StartStaTask(() => serviceThumbnail.ThumbnailLoad(_container.SecurityTokens, i_X.Current as IHasThumbnail).GetAwaiter().GetResult());
                                    i_X.Refresh();
                                }
                            }
                            catch (Exception e)
                            {
                                _logger.Error(e);
                            }
                            finally
                            {
                                i_X.IsBusy = false;
                            }

                        });
                    }
                }
            }
            catch (Exception e)
            {
                _logger.Error(e);
                return false;
            }
            finally
            {
                // Runs on every path after IsBusy was set, including the early return for an
                // unavailable service, so the node never stays marked as loading or busy.
                i_TreeNode.IsLoading = false;
                i_TreeNode.RefreshTreeNodes();
                i_TreeNode.IsBusy = false;
            }
            return true;
        }
        /// <summary>
        /// Runs the action on a new STA thread and completes the task with null, or with the
        /// action's exception. Each call creates a new thread, which is a foreground thread by
        /// default.
        /// </summary>
        public static Task StartStaTask(Action i_Func)
        {
            var tcs = new TaskCompletionSource<object>();
            var thread = new Thread(() =>
            {
                try
                {
                    i_Func();
                    tcs.SetResult(null);
                }
                catch (Exception ex)
                {
                    tcs.SetException(ex);
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            return tcs.Task;
        }
        /// <summary>
        /// Empties the node and ActiveCollection, then reads again. ActiveCollection is refilled
        /// only through ChildrenOnCollectionChanged, and only when this node is the navigated node.
        /// The empty property name signals that every property of this service changed.
        /// </summary>
        public async Task RefreshNode(TreeNode i_TreeNode)
        {
            if (i_TreeNode == null) return;
            IsBusy = true;
            try
            {
                i_TreeNode.TreeNodes.Clear();
                i_TreeNode.Children.Clear();
                i_TreeNode.IsLoaded = false;
                ActiveCollection.Clear();

                await InitializeNode(i_TreeNode);
                RaisePropertyChanged(string.Empty);
                RaisePropertyChanged(nameof(ActiveCollection));
            }
            finally
            {
                IsBusy = false;
            }
        }

        /// <summary>
        /// NavigatedNode is set before loading, so children added by InitializeNode flow into
        /// ActiveCollection through ChildrenOnCollectionChanged; an already-loaded node is copied
        /// over directly instead.
        /// </summary>
        public async Task Navigate(TreeNode i_TargetNode)
        {
            if (i_TargetNode == null) return;

            SelectedItem = null;
            NavigatedNode = i_TargetNode;
            NavigatedNode.IsNodeSelected = true;

            Dispatcher.Invoke(() => ActiveCollection.Clear());

            if (!i_TargetNode.IsLoaded)
            {
                // When the load fails, it falls back to showing the parent's children. For a root
                // with no parent it returns with ActiveCollection empty, no details update and no
                // ActiveCollectionChanged.
                if (!await InitializeNode(i_TargetNode))
                {
                    if (i_TargetNode.Parent == null) return;
                    NavigatedNode = i_TargetNode.Parent;
                    NavigatedNode.IsNodeSelected = false;
                    ActiveCollection.AddRange(NavigatedNode.Children);
                    UpdateDetails();
                    return;
                }
            }
            else
            {
                ActiveCollection.AddRange(NavigatedNode.Children);
            }

            if (i_TargetNode.Parent != null)
            {
                i_TargetNode.Parent.IsNodeExpanded = true;
            }

            ActiveCollectionChanged?.Invoke(NavigatedNode, EventArgs.Empty);
            UpdateDetails();
        }

        /// <summary>
        /// Walks the tree depth-first: at each index it first recurses into that item's children,
        /// then searches the current level by UID. With [A, B] and the target's UID equal to B's, i
        /// = 0 descends into A's children, then finds B at this level, refreshes its thumbnail and
        /// stops scanning the level.
        /// </summary>
        private async Task UpdateTreeNodeThumbnailOnCollection(ObservableCollection<TreeNode> i_Collection, TreeNode i_TreeNode)
        {
            for (int i = 0; i < i_Collection.Count; i++)
            {
                if (i_Collection[i].HasChildren)
                {
                    await UpdateTreeNodeThumbnailOnCollection(i_Collection[i].Children, i_TreeNode);
                }

                TreeNode activeCollectionNode = i_Collection.FirstOrDefault(i_Active => i_Active.Current.UID.Equals(i_TreeNode.Current.UID));

                if (activeCollectionNode?.Current is IHasThumbnail)
                {
                    await activeCollectionNode.RefreshThumbnail();
                    break;
                }
            }
        }

        private void ChildrenOnCollectionChanged(object i_Sender, NotifyCollectionChangedEventArgs i_NotifyCollectionChangedEventArgs)
        {
            // Ignores events from a collection that is no longer the navigated node's children.
            if (NavigatedNode?.Children != i_Sender)
                return;

            switch (i_NotifyCollectionChangedEventArgs.Action)
            {
                case NotifyCollectionChangedAction.Add:

                    foreach (TreeNode treeNode in i_NotifyCollectionChangedEventArgs.NewItems)
                    {
                        // Removes any item with the same UID first, so a re-added node replaces
                        // its old instance instead of appearing twice.
                        List<TreeNode> itemsToRemove = ActiveCollection.Where(i_X => i_X.Current?.UID == treeNode.Current.UID).ToList();
                        foreach (TreeNode item in itemsToRemove)
                        {
                            ActiveCollection.Remove(item);
                        }
                        ActiveCollection.Add(treeNode);
                    }

                    break;

                case NotifyCollectionChangedAction.Remove:
                    foreach (TreeNode item in i_NotifyCollectionChangedEventArgs.OldItems)
                    {
                        ActiveCollection.Remove(item);
                        // Also removes the item from TreeCollection, which has an effect only when
                        // the removed child is one of the roots held there.
                        TreeCollection.Remove(item);
                    }

                    break;

                // Replace, Move and Reset leave ActiveCollection unchanged, so clearing Children
                // does not empty it; Navigate and RefreshNode clear it themselves.
                case NotifyCollectionChangedAction.Replace:
                    break;

                case NotifyCollectionChangedAction.Move:
                    break;

                case NotifyCollectionChangedAction.Reset:
                    break;

                default:
                    // Reached only by an action value outside the NotifyCollectionChangedAction
                    // members handled above.
                    throw new ArgumentOutOfRangeException();
            }
        }

        /// <summary>
        /// Clears the details at once, then chooses the new ones later on the dispatcher, reading
        /// the state at that time. Priority: multi-selection count, then the selected root's name
        /// or an empty detail, then the navigated folder's child count, then blank.
        /// </summary>
        private void UpdateDetails()
        {
            SelectedDetails = null;

            Dispatcher.BeginInvoke(() =>
            {
                if (IsMultiSelection)
                {
                    SetDetailsForMultiSelection(SelectedItems);
                }
                else if (SelectedItem != null)
                {
                    if (SelectedItem.Current is IRootNode)
                    {
                        SetDetailsForService(SelectedItem);
                    }
                    else
                    {
                        SetDetailsForSelectedItem(SelectedItem);
                    }
                }
                else if (SelectedItem == null && NavigatedNode != null)
                {
                    SetDetailsForNothingSelected(NavigatedNode);
                }
                else
                {
                    SetDetailsBlank();
                }
            });
        }

        private void SetDetailsForService(TreeNode i_SelectedItem)
        {
            SelectedDetails = new Detail
            {
                Message = i_SelectedItem.Name
            };
        }

        /// <summary>
        /// The selected-item count fills the resource format, for example three items gives that
        /// text with 3.
        /// </summary>
        private void SetDetailsForMultiSelection(IReadOnlyCollection<TreeNode> i_SelectedItems)
        {
            SelectedDetails = new Detail
            {
                Message = string.Format(Resources.BrowserView_UpdateMultiSelectionDetails_Text, i_SelectedItems.Count)
            };
        }

        /// <summary>
        /// A busy item, or one without a parent service, leaves SelectedDetails null, as
        /// UpdateDetails left it.
        /// </summary>
        private void SetDetailsForSelectedItem(TreeNode i_SelectedItem)
        {
            if (i_SelectedItem == null || i_SelectedItem.IsBusy) return;

            IServiceCRUDable adapterThatReceivedNode = i_SelectedItem.GetParentService();
            if (adapterThatReceivedNode == null) return;

            SelectedDetails = new Detail();
        }

        private void SetDetailsForNothingSelected(TreeNode i_ParentFolder)
        {
            string descriptionText;
            // Exactly one child picks the singular resource; 0, 2 or more pick the plural one,
            // each formatted with the count.
            bool isPlural = i_ParentFolder.Children.Count != 1;
            descriptionText = string.Format(isPlural ? Resources.BrowserView_UpdateNoSelectionDetails_Text : Resources.BrowserView_UpdateNoSelectionDetail_Text, i_ParentFolder.Children.Count);

            SelectedDetails = new Detail
            {
                Message = descriptionText
            };
        }

        private void SetDetailsBlank()
        {
            SelectedDetails = new Detail();
        }

        /// <summary>
        /// SelectedItem = null raises SelectedItemChanged, and NavigatedNode = null unhooks the
        /// children subscription. SelectedDetails = null raises SelectedDetailsChanged only when
        /// details were set.
        /// </summary>
        public void Clear()
        {
            TreeCollection.Clear();
            ActiveCollection.Clear();
            SelectedItem = null;
            SelectedItems.Clear();
            NavigatedNode = null;
            SelectedDetails = null;
        }
    }
}
