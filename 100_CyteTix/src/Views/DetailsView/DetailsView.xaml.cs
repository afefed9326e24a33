/*
 * Pairs the details view with a view model that shows, for the item selected in a navigation
 * service, the embedded content panels that apply to it. The view model keeps a list of navigation
 * services and listens to the current one's SelectedDetailsChanged. On each change it rebuilds
 * DetailsViews from the container's embedded views for the details view id, filtered by the parent
 * service or by each panel, and then updates the root, modify and delete flags from the service's
 * security. It orders the panels by sorting weights kept in an XML file under the settings path.
 * That file is loaded at the end of the injected constructor, so the weights exist before any
 * selection event arrives.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Security.Principal;
using System.Windows.Threading;
using Cannoli.Base;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_1.Adapter;
using CyteTix.Extensions;
using CyteTix.Interfaces;
using CyteTix.Models;
using CyteTix.Properties;
using CyteTix.Services;
using CyteTix.Views.DetailsView.Commands;
using CyteTix.Views.DetailsView.Models;
using Cannoli.UniversalSettings;
using NLog;
using static NuGet.CollectionExtensions;

namespace CyteTix.Views.DetailsView
{
    /// <summary>
    /// Interaction logic for DetailsView.xaml
    /// </summary>
    public partial class DetailsView
    {
        public DetailsView()
        {
            InitializeComponent();
        }

        /// <inheritdoc />
        public override Type GetIViewModelType()
        {
            return typeof(DetailsViewModel);
        }
    }

    /// <summary>
    ///     Contains the viewmodel implementation for the details view.
    /// </summary>
    [Cannoli.UnityBootstrap.Unity(Type = Cannoli.UnityBootstrap.UnityType.Class)]
    public class DetailsViewModel : SimpleStateViewModelBase, INavigationManager
    {
        /// <summary>
        ///     <see cref="IHoneycombContainer" />.
        /// </summary>
        private readonly IHoneycombContainer _container;

        /// <summary>
        ///     Gets or sets <see cref="INavigationService" />.
        /// </summary>
        private ObservableCollection<INavigationService> NavigationServices { get; set; }

        /// <summary>
        ///     Gets or sets a <see cref="ObservableCollection{T}" /> of the connected <see cref="IEmbeddedContentView" />.
        /// </summary>
        public ObservableCollection<IEmbeddedContentView> DetailsViews
        {
            get => Get<ObservableCollection<IEmbeddedContentView>>();
            set => Set(value);
        }

        /// <summary>
        /// Starts true in the constructor and is recomputed after every selection change from
        /// whether the selected item's Current is a RootNode.
        /// </summary>
        public bool IsSelectedItemRootNode
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        ///     Gets or sets a value indicating whether the selected item can be modified.
        /// </summary>
        public bool CanModify
        {
            // Reset to true on every selection change and lowered only when the parent service
            // implements IServiceSecurity and the selection is not the root.
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        ///     Gets or sets a value indicating whether the selected item can be deleted.
        /// </summary>
        public bool CanDelete
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// Computed once in the constructor from IsRunAsAdmin and used as the can-execute condition
        /// of RevertThumbnailCommand; nothing shown here re-evaluates it.
        /// </summary>
        public bool IsAdmin
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        ///     Gets or sets a <see cref="EmbeddedViewItems" />.
        /// </summary>
        private EmbeddedViewItems EmbeddedViewItems { get; set; }

        /// <summary>
        ///     Gets or sets the <see cref="INavigationService" />
        /// </summary>
        public INavigationService NavigationService
        {
            get => Get<INavigationService>();
            set => Set(value);
        }

        /// <summary>
        ///     Gets or sets the <see cref="ICopyIdToClipboardCommand" />.
        /// </summary>
        public IRelayCommand<string> CopyIdToClipboardCommand { get; set; }

        /// <summary>
        ///     Gets or sets the <see cref="IEnterEditModeCommand" />.
        /// </summary>
        public IRelayCommand EnterEditModeCommand { get; set; }

        /// <summary>
        ///     Gets or sets the <see cref="IUpdateNodeNameCommand" />.
        /// </summary>
        public IRelayCommand<string> UpdateNameCommand { get; set; }

        /// <summary>
        ///     Gets or sets the <see cref="IDeleteProductCommand" />.
        /// </summary>
        public IRelayCommand DeleteProductCommand { get; set; }

        /// <summary>
        ///     Gets or sets the <see cref="ISetThumbnailCommand" />.
        /// </summary>
        public IRelayCommand<TreeNode> SetThumbnailCommand { get; set; }

        /// <summary>
        ///     Gets or sets the command that reverts the thumbnail of a node.
        /// </summary>
        public IRelayCommand<TreeNode> RevertThumbnailCommand { get; set; }

        /// <summary>
        ///     Gets a value indicating whether the details should be shown.
        /// </summary>
        public bool HasExecutionDetails => NavigationService?.SelectedItem?.HasExecutionDetails ?? false;

        /// <summary>
        /// Set once in the constructor to the admin-only resource text; nothing shown here changes
        /// it.
        /// </summary>
        public string ChangeThumbnailTooltip
        {
            get => Get<string>();
            set => Set(value);
        }

        /// <summary>
        ///     Determines whether the <see cref="DetailsView" /> is running in elevated permisions (aka as admin-level).
        /// </summary>
        public static bool IsRunAsAdmin()
        {
            // Checks the Windows token of the current process, so under UAC a non-elevated process
            // of an administrator account yields false.
            WindowsIdentity id = WindowsIdentity.GetCurrent();
            var principal = new WindowsPrincipal(id);

            return principal.IsInRole(WindowsBuiltInRole.Administrator);
        }

        private readonly Logger _logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Leaves the container, the commands and the collections unset; only the injected
        /// constructor below initializes them.
        /// </summary>
        public DetailsViewModel()
        {
        }

        /// <summary>
        ///     Parameterized constructor.
        /// </summary>
        /// <param name="i_CopyIdToClipboardCommand">
        ///     <see cref="ICopyIdToClipboardCommand" />.
        /// </param>
        /// <param name="i_DeleteProductCommand">
        ///     <see cref="IDeleteProductCommand" />.
        /// </param>
        /// <param name="i_EnterEditModeCommand">
        ///     <see cref="IEnterEditModeCommand" />.
        /// </param>
        /// <param name="i_SetThumbnailCommand">
        ///     <see cref="ISetThumbnailCommand" />.
        /// </param>
        /// <param name="i_UpdateNodeNameCommand">
        ///     <see cref="IUpdateNodeNameCommand" />.
        /// </param>
        public DetailsViewModel(IHoneycombContainer i_Container, ICopyIdToClipboardCommand i_CopyIdToClipboardCommand, IDeleteProductCommand i_DeleteProductCommand, IEnterEditModeCommand i_EnterEditModeCommand, ISetThumbnailCommand i_SetThumbnailCommand, IUpdateNodeNameCommand i_UpdateNodeNameCommand)
        {
            // The container is kept for later lookups of embedded views and security tokens in the
            // selection handler and the thumbnail revert.
            _container = i_Container;
            IsAdmin = IsRunAsAdmin();
            ChangeThumbnailTooltip = Resources.DetailsView_AdminOnly;
            DetailsViews = new ObservableCollection<IEmbeddedContentView>();
            IsSelectedItemRootNode = true;
            NavigationServices = new ObservableCollection<INavigationService>();
            // Each injected command is bound to this view model through Wire, and the returned
            // relay command is what the bindings use.
            CopyIdToClipboardCommand = i_CopyIdToClipboardCommand.Wire(this);
            EnterEditModeCommand = i_EnterEditModeCommand.Wire(this);
            UpdateNameCommand = i_UpdateNodeNameCommand.Wire(this);
            DeleteProductCommand = i_DeleteProductCommand.Wire(this);
            SetThumbnailCommand = i_SetThumbnailCommand.Wire(this);
            // Revert is built locally rather than injected, and it can run only when the process
            // was elevated at construction time.
            RevertThumbnailCommand = new RelayCommand<TreeNode>(OnRevertThumbnail, i_Obj => IsAdmin);
           
            // Runs last so EmbeddedViewItems is populated before any navigation service is added
            // and can raise a selection change.
            LoadEmbeddedViewItems();
        }

        /// <param name="i_NavigationService">
        ///     <see cref="INavigationService" />.
        /// </param>
        public void AddNavigationService(INavigationService i_NavigationService)
        {
            // A service already in the list is ignored, so repeated calls neither re-select it nor
            // stack another subscription.
            if (NavigationServices.Contains(i_NavigationService))
                return;

            NavigationServices.Add(i_NavigationService);
            // SelectNavigationService already subscribes the handler when the service is present
            // in the list, so the handler is detached first and the subscription below stays single.
            SelectNavigationService(i_NavigationService);

            if (NavigationService == null)
                return;

            NavigationService.SelectedDetailsChanged -= NavigationService_SelectedDetailsChanged;
            NavigationService.SelectedDetailsChanged += NavigationService_SelectedDetailsChanged;
        }

        /// <summary>
        /// Rebuilds the panel list for the new selection, recomputes the root, modify and delete
        /// flags, and orders the panels by the saved weights. The early returns inside the
        /// dispatcher lambda leave only the lambda, so the flag and ordering steps below run on
        /// every call.
        /// </summary>
        private void NavigationService_SelectedDetailsChanged(object i_Sender, Detail i_OldTreeNode, Detail i_NewTreeNode)
        {
            // The four command states are refreshed first so buttons reflect the new selection
            // even when the lambda returns early.
            System.Windows.Threading.Dispatcher.CurrentDispatcher.Invoke(() =>
            {
                CopyIdToClipboardCommand.RaiseCanExecuteChanged();
                EnterEditModeCommand.RaiseCanExecuteChanged();
                DeleteProductCommand.RaiseCanExecuteChanged();
                SetThumbnailCommand.RaiseCanExecuteChanged();

                // Cleared before the null checks, so deselecting leaves no panels from the
                // previous item.
                DetailsViews.Clear();

                if (i_NewTreeNode == null)
                    return;

                if (NavigationService.SelectedItem == null)
                    return;
               
                // Materialized into a list because the same views are either passed to the service
                // or iterated one by one.
                IEnumerable<IEmbeddedStaticContentView> enumerableContentViews = _container.GetEmbeddedContentViewsOfId(EmbeddedContainerViewIds.DetailsView);
                var contentViews = enumerableContentViews.ToList();
                var service = NavigationService.SelectedItem.GetParentService();

                // A parent service implementing IValidateViews decides which panels apply to the
                // whole multi-selection; the root node always takes the per-panel path instead.
                if (service is IValidateViews validateViewsService && !(NavigationService.SelectedItem.Current is RootNode))
                {
                    var nodeList = new List<INode>();
                    foreach (TreeNode treeNode in NavigationService.SelectedItems)
                    {
                        nodeList.Add(treeNode.Current);
                    }

                    var treeNodeItemsToAdd = validateViewsService.ValidateViews(nodeList, contentViews);
                    DetailsViews.AddRange(treeNodeItemsToAdd);
                }
                else
                {
                    // Each panel whose content is a ViewBase is put into the Stopped state before
                    // it is offered for the new selection.
                    contentViews.ForEach(i_Y =>
                    {
                        if (i_Y.Content is ViewBase rv && rv.State != Cannoli.Interfaces.Enums.States.Stopped)
                        {
                            rv.State = Cannoli.Interfaces.Enums.States.Stopped;
                        }

                        switch (i_Y)
                        {
                            // Panels implementing IValidateItems receive the Current node of every
                            // selected item; other panels receive only the primary selection's
                            // Current node.
                            case IValidateItems validateItem:
                                {
                                    var nodeList = new List<INode>();
                                    foreach (TreeNode treenode in NavigationService.SelectedItems)
                                    {
                                        nodeList.Add(treenode.Current);
                                    }

                                    DetailsViews.AddValid(i_Y, nodeList);
                                    break;
                                }
                            default:
                                DetailsViews.AddValid(i_Y, NavigationService.SelectedItem.Current);
                                break;
                        }
                    });
                }
            });

            IsSelectedItemRootNode = NavigationService?.SelectedItem?.Current is RootNode;
            // Both permissions default to true, so services without IServiceSecurity and the root
            // node allow modify and delete.
            CanModify = true;
            CanDelete = true;

            IServiceCRUDable parentService = NavigationService?.SelectedItem?.GetParentService();
            if (parentService is IServiceSecurity security && !(NavigationService.SelectedItem.Current is RootNode))
            {
                // Delete and update rights are asked for the IProduct permission using the
                // container's security tokens.
                CanDelete = security.IsAllowableActivity(_container.SecurityTokens, PermissionFactory<Delete, IProduct>.Get());
                CanModify = security.IsAllowableActivity(_container.SecurityTokens, PermissionFactory<Update, IProduct>.Get());
            }

            // With zero or one panel there is nothing to order.
            if (DetailsViews.Count <= 1)
                return;

            // Pairs each shown panel with its sorting weight; panels are matched to saved entries
            // by their ToString value against Identity.
            var viewItems = new List<Tuple<IEmbeddedContentView, int>>();

            foreach (IEmbeddedContentView item in DetailsViews)
            {
                var found = false;
                foreach (EmbeddedViewItem embeddedviewItem in EmbeddedViewItems.Items)
                {
                    if (!item.ToString().Equals(embeddedviewItem.Identity))
                        continue;

                    viewItems.Add(new Tuple<IEmbeddedContentView, int>(item, embeddedviewItem.SortingWeight));
                    found = true;
                }

                if (found)
                    continue;

                // An unknown panel is appended with weight Count + 1 and the file is saved at
                // once; with three saved entries it gets weight 4, and the tuple below reads Count
                // after the add, which is also 4.
                EmbeddedViewItems.Items.Add(new EmbeddedViewItem { Identity = item.ToString(), IsHidden = false, SortingWeight = EmbeddedViewItems.Items.Count + 1 });
                SaveEmbeddedViewItems();

                viewItems.Add(new Tuple<IEmbeddedContentView, int>(item, EmbeddedViewItems.Items.Count));
            }

            // Removing and re-adding in weight order rearranges the existing collection; for
            // panels A and B with weights 3 and 1 the result is B then A, and OrderBy keeps equal
            // weights in their current order.
            viewItems.ForEach(i_X => DetailsViews.Remove(i_X.Item1));
            DetailsViews.AddRange(viewItems.OrderBy(i_X => i_X.Item2).Select(i_Y => i_Y.Item1));
        }

        /// <summary>
        /// Clears the node's thumbnail by sending null to the parent service, then reloads it on
        /// the node; services without IServiceThumbnailUpdate are skipped.
        /// </summary>
        private async void OnRevertThumbnail(TreeNode i_Obj)
        {
            IServiceCRUDable service = i_Obj.GetParentService();
            if (!(service is IServiceThumbnailUpdate parentService))
                return;

            try
            {
                await parentService.UpdateThumbnail(_container.SecurityTokens, i_Obj.Current, null);
                await i_Obj.RefreshThumbnail();
            }
            catch (Exception e)
            {
                // Failures of either await are caught here, so they never leave the async void
                // method; only the message is written to the console.
                Console.WriteLine(e.Message);
            }
        }

        /// <summary>
        ///     Selects the <see cref="INavigationService" />. Tries to add <see cref="INavigationService" />.
        /// </summary>
        /// <param name="i_NavigationService">
        ///     <see cref="INavigationService" />.
        /// </param>
        public INavigationService SelectNavigationService(INavigationService i_NavigationService)
        {
            // For a known service, the handler moves from the old current service to the new one,
            // so only the selected service raises changes into this view model.
            if (NavigationServices.Contains(i_NavigationService))
            {
                if (NavigationService != null)
                {
                    NavigationService.SelectedDetailsChanged -= NavigationService_SelectedDetailsChanged;
                }
                NavigationService = i_NavigationService;
                if (NavigationService != null)
                {
                    NavigationService.SelectedDetailsChanged += NavigationService_SelectedDetailsChanged;
                }
            }
            else
            {
                // An unknown service is added first; AddNavigationService calls back into this
                // method, which then takes the branch above, so the recursion ends after one
                // round. A null argument ends up in the list and clears the current service.
                AddNavigationService(i_NavigationService);
            }

            // Returns the argument, not NavigationService, in both branches.
            return i_NavigationService;
        }

        /*
         * Saves EmbeddedViewItems as xml for user customization
         */
        private static string GetDetailsViewItemsPath()
        {
            // The customization file lives in a DetailsView subfolder of the path held in the
            // SettingsPath setting.
            var path = Path.Combine(Settings.Get<string>("SettingsPath"), "DetailsView");
            return path;
        }

        private void SaveEmbeddedViewItems()
        {
            try
            {
                var detailsViewItemsPath = GetDetailsViewItemsPath();
                if (!Directory.Exists(detailsViewItemsPath))
                {
                    Directory.CreateDirectory(detailsViewItemsPath);
                }

                // An empty serialization result writes nothing, so an existing file is kept
                // unchanged.
                var xml = EmbeddedViewItems.ObjectToXml<EmbeddedViewItems>();
                if (string.IsNullOrEmpty(xml))
                    return;

                var filePath = Path.Combine(detailsViewItemsPath, "DetailsViewEmbeddedViewItems.xml");
                // The StreamWriter replaces any existing file with the full current list of items.
                var sw = new StreamWriter(filePath);
                sw.Write(xml);
                sw.Close();
            }
            catch (Exception e)
            {
                // Failures while creating the folder or writing are logged and swallowed, so a
                // save never interrupts the selection handler.
                _logger.Error(e);
            }
        }

        /// <summary>
        /// Reads the saved weights, or seeds defaults when no file exists; afterwards
        /// EmbeddedViewItems is never null.
        /// </summary>
        private void LoadEmbeddedViewItems()
        {
            var detailsViewItemsPath = GetDetailsViewItemsPath();
            try
            {
                if (!Directory.Exists(detailsViewItemsPath))
                {
                    Directory.CreateDirectory(detailsViewItemsPath);
                }

                // The search pattern is the exact file name, so this yields that file or null.
                var file = Directory.GetFiles(detailsViewItemsPath, "DetailsViewEmbeddedViewItems.xml").FirstOrDefault(i_X => i_X.Contains("DetailsViewEmbeddedViewItems.xml"));
                if (file == null)
                {
                    // Without a file, three known panels get weights 1 to 3 and the defaults are
                    // written out immediately.
                    EmbeddedViewItems = new EmbeddedViewItems();

                    EmbeddedViewItems.Items.Add(new EmbeddedViewItem { Identity = "Adapter.Service.FolderExplorer.Embedded.EmbeddedFolderExplorerDetailsOrderContainer", IsHidden = false, SortingWeight = 1 });
                    EmbeddedViewItems.Items.Add(new EmbeddedViewItem { Identity = "Adapter.Service.Favorites.Embedded.EmbeddedFavoritesDetailsScopeViewContainer", IsHidden = false, SortingWeight = 2 });
                    EmbeddedViewItems.Items.Add(new EmbeddedViewItem { Identity = "Adapter.Application.Edit.PcDmis.Embedded.EmbeddedEditPcdmisDetailsViewContainer", IsHidden = false, SortingWeight = 3 });

                    SaveEmbeddedViewItems();

                    return;
                }

                // The whole file is read into memory before deserialization; a read or parse error
                // jumps to the catch below.
                var sr = new StreamReader(file);
                var xml = sr.ReadToEnd();
                sr.Close();

                if (!string.IsNullOrEmpty(xml))
                {
                    // An empty file or a parse failure caught below leaves EmbeddedViewItems null
                    // until it is replaced by an empty set after the catch.
                    EmbeddedViewItems = xml.XmlToObject<EmbeddedViewItems>();
                }
            }
            catch (Exception e)
            {
                _logger.Error(e, "DetailsViewEmbeddedViewItems.xml appears to be corrupt. Reinitializing Customization.");
            }

            // A corrupt or empty file leaves an empty list, so every panel is treated as new and
            // re-added with fresh weights on the next selection.
            EmbeddedViewItems = EmbeddedViewItems ?? new EmbeddedViewItems();
        }

        /// <inheritdoc />
        public override void Load() { }

        /// <inheritdoc />
        public override void UnLoad() { }
    }
}
