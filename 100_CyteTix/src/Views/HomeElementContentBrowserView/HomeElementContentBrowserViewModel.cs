/*
 * Shows the nodes of one active service and keeps lists of embedded tile items (actions, settings
 * and state entries taken from the container's adapters) in step with the selected, hovered or
 * double-clicked node. SwapTabView makes a service active, restores its per-service view style and
 * queues navigation initialization on the dispatcher. The constructor subscribes to the navigation
 * service's events, which route selection, mouse-over and double-click to the tile refresh and
 * immediate-action methods. The private selected-item collections are shared state: hover results
 * are copied into the public mouse-over lists only when the matching selected list is empty.
 */
using Cannoli.UniversalSettings;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_2.Adapter.Service;
using CyteTix.Core;
using CyteTix.Enums;
using CyteTix.Interfaces;
using CyteTix.Models;
using CyteTix.Properties;
using CyteTix.Services;
using CyteTix.ViewModels;
using Microsoft.Practices.ObjectBuilder2;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using Cannoli.Services.MessageBox;


namespace CyteTix.Views.HomeElementContentBrowserView
{
    public class HomeElementContentBrowserViewModel : ViewModelBase
    {
        /// <summary>
        /// Container whose Adapters are scanned again on every selection, hover and double-click.
        /// Only the parameterized constructor assigns it.
        /// </summary>
        private readonly IHoneycombContainer _container;

        public FilterViewModelService FilterViewModelService { get; set; }

        /// <summary>
        /// We have defined an observable collection, to be bound to the list box.
        /// Obeservable collection has build in notification for INotifyPropertyChanged
        /// </summary>
        public ObservableCollection<string> ContextSwitcher { get => Get<ObservableCollection<string>>(); set => Set<ObservableCollection<string>>(value); }

        /// <summary>
        /// Set by SwapTabView and read by the view style setter, the context switching and the
        /// security message handler. Its Identity forms the settings key, so it must be set before
        /// CurrentViewStyle is given a non-null value.
        /// </summary>
        public IServiceCRUDable ActiveServiceCRUDable { get; set; }
        public string SelectedContext
        {
            get => Get<string>();
            set => Set(value);
        }
        /// <summary>
        /// A stored -1 is reported as 0, and the switcher's first context is published as
        /// SelectedContext. For example, a stored -1 with Contexts ["A","B"] sets SelectedContext
        /// to "A" and returns 0 without writing 0 back.
        /// </summary>
        public int SelectedContextIndex
        {
            get
            {
                var lValue = Get<int>();

                if (lValue == -1)
                {
                    var idCrudSwitcher = ActiveServiceCRUDable as IServiceCRUDableContextSwitcher;
                    if (idCrudSwitcher != null)
                    {
                        SelectedContext = idCrudSwitcher.Contexts[0];
                    }
                    return 0;
                }

                return Get<int>();
            }
            set
            {
                // Acts only when Set reports a real change. It passes the index to the switcher,
                // then reads Contexts[0] after the switch and reinitializes navigation so the tree
                // is rebuilt for the new context.
                if (Set(value))
                {
                    var idCrudSwitcher = ActiveServiceCRUDable as IServiceCRUDableContextSwitcher;
                    if (idCrudSwitcher != null)
                    {
                        idCrudSwitcher.SelectedContext(value);
                        SelectedContext = idCrudSwitcher.Contexts[0];
                        NavigationService.Initialize(ActiveServiceCRUDable);
                    }
                }
            }
        }

        public ViewStyle CurrentViewStyle
        {
            get => Get<ViewStyle>();
            set
            {
                // Persists only on an actual change to a non-null style, under "ViewStyle_" plus
                // the service identity, so each service keeps its own style for SwapTabView to
                // read back.
                if (Set(value))
                {
                    if (value != null)
                    {
                        Settings.Set("ViewStyle_" + ActiveServiceCRUDable.Identity, value.Style.ToString());
                        Settings.Save();
                    }
                }
            }
        }

        /// <summary>
        /// Filled once in the constructor from ViewStyle.AvailableViewStyles.
        /// </summary>
        public List<ViewStyle> AvailableViewStyles { get; set; }

        public INavigationService NavigationService { get => Get<INavigationService>(); set => Set(value); }

        public RelayCommand<TreeNode> NavigateItemCommand { get; set; }

        /// <summary>
        /// Replaced by a new collection on every selection refresh. Whether it is empty decides if
        /// hovered menu items may be shown.
        /// </summary>
        private ObservableCollection<IEmbeddedTileItem> SelectedTileMenuItems { get; set; }

        /// <summary>
        /// Same lifecycle as SelectedTileMenuItems, for action items. An empty list lets hovered
        /// action items through.
        /// </summary>
        private ObservableCollection<IEmbeddedTileItem> SelectedTileActionItems { get; set; }

        /// <summary>
        /// Filled by the mouse-over refresh, and only while no selected menu items exist.
        /// </summary>
        public ObservableCollection<IEmbeddedTileItem> MouseOverTileMenuItems { get; set; }
        public ObservableCollection<IEmbeddedTileItem> MouseOverTileActionItems { get; set; }

        /// <summary>
        /// Holds the items for the current selection. The mouse-over refresh clears it again.
        /// </summary>
        public ObservableCollection<IEmbeddedTileItem> EmbeddedTileActionItems { get; set; }
        public ObservableCollection<IEmbeddedTileItem> EmbeddedTileMenuItems { get; set; }

        /// <summary>
        /// Writes to Settings only when the value changes and never in design mode. Load reads it
        /// back with a default of false.
        /// </summary>
        public bool ThumbnailCropImage
        {
            get => Get<bool>();
            set
            {
                if (!Set(value))
                    return;

                if (IsInDesignMode)
                    return;

                Settings.Set(() => ThumbnailCropImage);
            }
        }

        /// <summary>
        /// A new NavigationService is handed to the navigation manager, and whichever instance the
        /// manager returns is kept and has its events subscribed below.
        /// </summary>
        public HomeElementContentBrowserViewModel(IHoneycombContainer i_Container, IActiveTabViewModel i_ActiveTabViewModel,
            INavigationManager i_NavigationManager, FilterViewModelService i_FilterViewModelService) : base()
        {
            _container = i_Container;
            //services
            FilterViewModelService = i_FilterViewModelService;
            NavigationService = i_NavigationManager.SelectNavigationService(new NavigationService(i_Container, i_NavigationManager));

            NavigateItemCommand = new RelayCommand<TreeNode>(OnNavigateItem, OnCanNavigateItem);

            SelectedTileActionItems = new ObservableCollection<IEmbeddedTileItem>();
            SelectedTileMenuItems = new ObservableCollection<IEmbeddedTileItem>();
            MouseOverTileMenuItems = new ObservableCollection<IEmbeddedTileItem>();

            EmbeddedTileActionItems = new ObservableCollection<IEmbeddedTileItem>();
            EmbeddedTileMenuItems = new ObservableCollection<IEmbeddedTileItem>();
            MouseOverTileActionItems = new ObservableCollection<IEmbeddedTileItem>();
            MouseOverTileMenuItems = new ObservableCollection<IEmbeddedTileItem>();

            // The single-node and multi-node selection events feed the same refresh. That refresh
            // adds items only for an ObservableCollection<TreeNode>, so any other argument leaves
            // the selection lists empty.
            NavigationService.SelectedItemChanged += (i_Sender, i_OldNode, i_NewNode) =>
            {
                RefreshEmbeddedTileItemsOnItemsSelection(i_NewNode);
            };

            NavigationService.SelectedItemsChanged += (i_Sender, i_OldNodes, i_NewNodes) =>
            {
                RefreshEmbeddedTileItemsOnItemsSelection(i_NewNodes);
            };

            NavigationService.MouseOverItemChanged += (i_Sender, i_OldNode, i_NewNode) =>
            {
                RefreshEmbeddedTileItemsOnMouseOverItem(i_NewNode);
            };

            // A double-click runs every immediate action that accepts the node, rather than
            // opening anything itself.
            NavigationService.MouseDoubleClickItemChanged += (i_Sender, i_OldNode, i_NewNode) =>
            {
                ExecuteImmediateAction(i_NewNode);
            };

            AvailableViewStyles = ViewStyle.AvailableViewStyles;
            // If the message carries the active service itself, the whole tree is reinitialized.
            // If it carries an IParentService whose parent is the active service, only that node
            // is reinitialized. Any other sender is ignored.
            Mediator.Register<MessageSecurity>(MessageSecurity.RefreshServiceCRUDable, i_O =>
            {
                if ((ActiveServiceCRUDable != null) && ActiveServiceCRUDable == i_O)
                {
                    NavigationService.Initialize(ActiveServiceCRUDable);
                }
                else
                {
                    if (i_O is IParentService quickInfoResult)
                    {
                        if (quickInfoResult.ParentService == ActiveServiceCRUDable)
                        {
                            NavigationService.ReinitializeNode(quickInfoResult);
                        }
                    }
                }
            }
            );
        }

        /// <summary>
        /// Each adapter implementing IEmbeddedTileItems is searched for
        /// IEmbeddedTileImmediateAction items. Each one is given the innermost wrapped node, so one
        /// double-click can trigger several actions.
        /// </summary>
        private void ExecuteImmediateAction( TreeNode i_NewTreeNode )
        {
            if ( i_NewTreeNode == null )
                return;

            var lButtonItemList = GetEmbeddedTileItems<IEmbeddedTileItems>(_container.Adapters);
            if (lButtonItemList.Any())
            {
                lButtonItemList.ForEach(i_Items =>
                {
                    if (i_Items.Items.Any())
                    {
                        var embeddedTileItems = i_Items.Items.Where(i_X => i_X is IEmbeddedTileImmediateAction).ToList();
                        embeddedTileItems.ForEach(i_ActItem =>
                        {
                            if (i_ActItem is IEmbeddedTileImmediateAction action)
                            {
                                var node = GetInnerNode(i_NewTreeNode?.Current);
                                if (action.CanExecute(node)) // request execution
                                {
                                    action.Execute(node); // Just execute, there is no need to store the current execution. The execution should do what he want.
                                }
                            }
                        });
                    }
                }
                );
            }
        }

        /// <summary>
        /// Runs only the base constructor, so _container, NavigationService and every tile
        /// collection stay null.
        /// </summary>
        public HomeElementContentBrowserViewModel() : base( )
        {
        }

        /// <summary>
        /// Always returns true. A null service skips the style and initialization steps but still
        /// raises the property change.
        /// </summary>
        public async Task<bool> SwapTabView(IServiceCRUDable i_ServiceCRUDable)
        {
            ActiveServiceCRUDable = i_ServiceCRUDable;

            if (ActiveServiceCRUDable != null)
            {
                ContextSwitcher = new ObservableCollection<string>();
                var lId = i_ServiceCRUDable.Identity;
                // The stored value defaults to 3. If FromInt yields NoneViewStyle, the identity
                // picks a fallback: AdapterServiceRecent gets FromInt(0), AdapterServiceDiscover
                // gets FromInt(2), and any other identity keeps the previous CurrentViewStyle.
                var lViewStyle = ViewStyle.FromInt(Settings.Get("ViewStyle_" + lId, 3));

                if (lViewStyle != ViewStyle.NoneViewStyle)
                    CurrentViewStyle = lViewStyle;
                else
                {
                    switch (lId)
                    {
                        case "AdapterServiceNewTemplate":
                        case "AdapterServiceDiscover":
                            CurrentViewStyle = ViewStyle.FromInt(2);
                            break;

                        case "AdapterServiceFavorites":
                        case "AdapterServiceFolderExplorer":
                        case "AdapterServiceRecent":
                            CurrentViewStyle = ViewStyle.FromInt(0);
                            break;
                    }
                }

                // The work is queued at ContextIdle priority, so it runs after pending
                // higher-priority dispatcher work. Because the lambda is async and typed as
                // Action, the awaited operation completes at its first await, so this method can
                // return before Initialize finishes.
                if (System.Windows.Threading.Dispatcher.CurrentDispatcher.CheckAccess())
                {
                    await System.Windows.Threading.Dispatcher.CurrentDispatcher.BeginInvoke(
                    new Action(async () =>
                    {
                        // The filter service is pointed at this navigation service before
                        // initialization starts.
                        FilterViewModelService.NavigationService = NavigationService;
                        await NavigationService.Initialize(ActiveServiceCRUDable);
                    }), System.Windows.Threading.DispatcherPriority.ContextIdle);
                }
            }

            // For a switcher, the empty list created above is replaced by its contexts, and
            // context 0 is selected on the service directly, without going through
            // SelectedContextIndex.
            if (ActiveServiceCRUDable is IServiceCRUDableContextSwitcher contextSwitcher)
            {
                ContextSwitcher = new ObservableCollection<string>(contextSwitcher.Contexts);
                contextSwitcher.SelectedContext(0);
            }

            // ActiveServiceCRUDable is a plain auto-property, so bindings learn of the swap only
            // through this explicit notification.
            RaisePropertyChanged(() => ActiveServiceCRUDable);

            return true;
        }

        /// <summary>
        /// Builds a new list on each call, holding the adapters that implement T, in container
        /// order.
        /// </summary>
        private List<T> GetEmbeddedTileItems<T>(IEnumerable<IAdapter> i_Adapters)
        {
            return i_Adapters.OfType<T>().ToList();
        }

        /// <summary>
        /// Follows the IInnerNode chain to the first node that does not wrap another. For example,
        /// A wraps B and B wraps C, which is not an IInnerNode, so the result is C. A null input
        /// returns null.
        /// </summary>
        private INode GetInnerNode(INode i_NodeCurrent)
        {
            INode node = i_NodeCurrent;
            while (node is IInnerNode innerNode)
            {
                node = innerNode.InnerNode;
            }

            return node;
        }

        /// <summary>
        /// Keeps the order and count of the input, mapping each node to its innermost node.
        /// </summary>
        private IList<INode> GetInnerNodes(List<INode> i_Nodes)
        {
            var retList = new List<INode>();
            i_Nodes.ForEach(i_Node => retList.Add(GetInnerNode(i_Node)));
            return retList;
        }

        /// <summary>
        /// Does nothing when no adapter supplies tile items. Otherwise the shown lists are emptied
        /// and the selected lists are renewed before the null check, so a null selection leaves no
        /// selection items.
        /// </summary>
        private void RefreshEmbeddedTileItemsOnItemsSelection(object i_Object)
        {
            var lButtonItemList = GetEmbeddedTileItems<IEmbeddedTileItems>(_container.Adapters);
            if (lButtonItemList.Any())
            {
                EmbeddedTileActionItems.Clear();
                EmbeddedTileMenuItems.Clear();
                SelectedTileMenuItems = new ObservableCollection<IEmbeddedTileItem>();
                SelectedTileActionItems = new ObservableCollection<IEmbeddedTileItem>();
                if (i_Object == null)
                {
                    return;
                }

                if (i_Object is ObservableCollection<TreeNode> nodes)
                {
                    var listOfNodes = GetInnerNodes(nodes.Select(i_Node => i_Node.Current).ToList());
                    // An empty selection still lets every item see ValidateSelected(null), and the
                    // results are ignored.
                    if (!listOfNodes.Any())
                    {
                        lButtonItemList.ForEach(i_ButtonItems =>
                        {
                            if (i_ButtonItems == null) return;

                            i_ButtonItems.Items.ForEach(i_Item => i_Item.ValidateSelected(null));
                        }
                        );
                    }
                    else
                    {
                        lButtonItemList.ForEach(i_Items =>
                        {
                            if (i_Items.Items.Any())
                            {
                                // Action items go to the selected action list. Settings items and
                                // state items both go to the selected menu list, each kept only if
                                // ValidateSelected accepts the unwrapped nodes.
                                var embeddedTileItems = i_Items.Items.Where(i_X => i_X is IEmbeddedTileActionItem).OfType<IEmbeddedTileItem>().ToList();
                                embeddedTileItems.ForEach(i_ActItem =>
                                {
                                    if (i_ActItem.ValidateSelected(listOfNodes))
                                    {
                                        SelectedTileActionItems.Add(i_ActItem);
                                    }
                                });

                                var embeddedTileMenuItems = i_Items.Items.Where(i_X => i_X is IEmbeddedTileSettingsItem).OfType<IEmbeddedTileItem>().ToList();
                                embeddedTileMenuItems.ForEach(i_ActItem =>
                                {
                                    if (i_ActItem.ValidateSelected(listOfNodes))
                                    {
                                        SelectedTileMenuItems.Add(i_ActItem);
                                    }
                                });

                                //Set now also state items
                                var embeddedTileStateItems = i_Items.Items.Where(i_X => i_X is IEmbeddedTileStateItem).OfType<IEmbeddedTileItem>().ToList();
                                embeddedTileStateItems.ForEach(i_ActItem =>
                                {
                                    if (i_ActItem.ValidateSelected(listOfNodes))
                                    {
                                        SelectedTileMenuItems.Add(i_ActItem);
                                    }
                                });
                            }
                        }
                        );

                        // The hover lists are cleared only when the selection produced items, so
                        // selection results replace hover results rather than the reverse.
                        if (SelectedTileMenuItems.Any())
                        {
                            MouseOverTileMenuItems.Clear();
                            EmbeddedTileMenuItems.Clear();
                            SelectedTileMenuItems.ForEach(i_Item => EmbeddedTileMenuItems.Add(i_Item));
                        }

                        if (SelectedTileActionItems.Any())
                        {
                            MouseOverTileActionItems.Clear();
                            EmbeddedTileActionItems.Clear();
                            SelectedTileActionItems.ForEach(i_Item => EmbeddedTileActionItems.Add(i_Item));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// A non-TreeNode argument gives a null node. The unwrapped node, possibly null, is still
        /// offered to every item's ValidateMouseOver.
        /// </summary>
        private void RefreshEmbeddedTileItemsOnMouseOverItem(object i_Object)
        {
            var lButtonItemList = GetEmbeddedTileItems<IEmbeddedTileItems>(_container.Adapters);
            if (lButtonItemList.Any())
            {
                var node = i_Object as TreeNode;
                {
                    ObservableCollection<IEmbeddedTileItem> mouseOverTileMenuItems = new ObservableCollection<IEmbeddedTileItem>();
                    ObservableCollection<IEmbeddedTileItem> mouseOverTileActionItems = new ObservableCollection<IEmbeddedTileItem>();
                    lButtonItemList.ForEach(i_Items =>
                    {
                        if (i_Items.Items.Any())
                        {
                            var embeddedTileActionItems = i_Items.Items.Where(i_X => i_X is IEmbeddedTileActionItem).OfType<IEmbeddedTileItem>().ToList();

                            embeddedTileActionItems.ForEach(i_ActItem =>
                            {
                                if (i_ActItem.ValidateMouseOver(GetInnerNode(node?.Current)))
                                {
                                    mouseOverTileActionItems.Add(i_ActItem);
                                }
                            });

                            var embeddedTileSettingsItems = i_Items.Items.Where(i_X => i_X is IEmbeddedTileSettingsItem).OfType<IEmbeddedTileItem>().ToList();
                            embeddedTileSettingsItems.ForEach(i_ActItem =>
                            {
                                if (i_ActItem.ValidateMouseOver(GetInnerNode(node?.Current)))
                                {
                                    // Settings and state items share one menu list, and Contains
                                    // stops an item that passes in both groups from being added
                                    // twice.
                                    if (!(mouseOverTileMenuItems.Contains(i_ActItem)))
                                    {
                                        mouseOverTileMenuItems.Add(i_ActItem);
                                    }
                                }
                            });

                            //Set now also state items
                            var embeddedTileStateItems = i_Items.Items.Where(i_X => i_X is IEmbeddedTileStateItem).OfType<IEmbeddedTileItem>().ToList();
                            embeddedTileStateItems.ForEach(i_ActItem =>
                            {
                                if (i_ActItem.ValidateMouseOver(GetInnerNode(node?.Current)))
                                {
                                    if (!(mouseOverTileMenuItems.Contains(i_ActItem)))
                                    {
                                        mouseOverTileMenuItems.Add(i_ActItem);
                                    }
                                }
                            });
                        }
                    }
                    );

                    // All four shown lists are cleared on every hover, including the
                    // selection-driven Embedded lists. The SelectedTile collections themselves are
                    // untouched.
                    EmbeddedTileActionItems.Clear();
                    EmbeddedTileMenuItems.Clear();
                    MouseOverTileActionItems.Clear();
                    MouseOverTileMenuItems.Clear();

                    // Hover items are shown only where the selection produced none. For example,
                    // with two selected action items and no selected menu items, hovering shows
                    // menu items but no action items.
                    if (!SelectedTileActionItems.Any() && mouseOverTileActionItems.Any())
                        mouseOverTileActionItems.ForEach(i_Item => MouseOverTileActionItems.Add(i_Item));


                    if (!SelectedTileMenuItems.Any() && mouseOverTileMenuItems.Any())
                        mouseOverTileMenuItems.ForEach(i_Item => MouseOverTileMenuItems.Add(i_Item));

                }
            }
        }

        /// <summary>
        /// Ignores null and the node already navigated to. Only nodes with children are navigated,
        /// then marked selected and expanded, while the wait cursor is shown.
        /// </summary>
        private async void OnNavigateItem(TreeNode i_TreeNode)
        {
            if (i_TreeNode == null) return;

            if (i_TreeNode == NavigationService.NavigatedNode)
            {
                return;
            }
            try
            {
                Mouse.OverrideCursor = Cursors.Wait;

                if (i_TreeNode.HasChildren)
                {
                    await NavigationService.Navigate(i_TreeNode);
                    i_TreeNode.IsNodeSelected = true;
                    i_TreeNode.IsNodeExpanded = true;
                }
            }
            catch (Exception ex)
            {
                // The cursor is reset before the error box so the box is not shown under a wait
                // cursor. The message appends a resource hint to the exception text.
                Mouse.OverrideCursor = null;
                string lMessage = ex.Message + Environment.NewLine + Resources.BrowserViewModel_VerifyRootFolderOfFolderExplorerSettings_Error;
                var mb = new MessageBoxService();
                mb.ShowError(lMessage);
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }

        }

        /// <summary>
        /// Only null is refused here. The same-node and HasChildren checks happen when the command
        /// runs.
        /// </summary>
        private bool OnCanNavigateItem(TreeNode i_TreeNode)
        {
            return i_TreeNode != null;
        }

        public override void Load()
        {
            // Going through the setter writes the loaded value back to Settings only if it differs
            // from the current one.
            ThumbnailCropImage = Settings.Get(() => ThumbnailCropImage, false);
        }

        public override void UnLoad()
        {
        }
    }
}
