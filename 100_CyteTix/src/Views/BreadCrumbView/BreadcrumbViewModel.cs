/*
 * Keeps a stack of tree nodes with the root at the bottom and the current node on top. The stack
 * is rebuilt whenever the navigation service raises ActiveCollectionChanged. The Home, Up and Back
 * commands trim the stack or pick a crumb, then ask the navigation service to navigate there,
 * showing a wait cursor until that finishes. Load must run before any command, because it is the
 * only place the navigation service is fetched and subscribed to.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using Cannoli.v5_0.Commands;
using CyteTix.Interfaces;
using CyteTix.Models;

namespace CyteTix.Views.BreadCrumbView
{
    public class BreadcrumbViewModel : SuperSimpleModelBase
    {
        private readonly INavigationManager _navigationManager;
        /// <summary>
        /// Assigned only in Load from the navigation manager, so it is null until then.
        /// </summary>
        private INavigationService _navigationService;
        private readonly System.Windows.Threading.Dispatcher _dispatcher;
        #region Properties

        public ObservableStack<TreeNode> Crumbs { get; set; }
        public RelayCommand HomeCommand { get; set; }
        public RelayCommand UpCommand { get; set; }
        public RelayCommand<TreeNode> BackCommand { get; set; }

        #endregion Properties

        #region Constructor

        public BreadcrumbViewModel(INavigationManager i_NavigationManager)
        {
            _navigationManager = i_NavigationManager;
            // Captured at construction so the change handler can marshal its updates of Crumbs
            // onto this view model's creating thread.
            _dispatcher = System.Windows.Threading.Dispatcher.CurrentDispatcher;
            Crumbs = new ObservableStack<TreeNode>();
            UpCommand = new RelayCommand(OnUp);
            HomeCommand = new RelayCommand(OnHome);
            BackCommand = new RelayCommand<TreeNode>(OnBack);
        }

        /// <summary>
        /// Leaves Crumbs, the commands and the navigation manager null; the design-time subclass
        /// uses this constructor.
        /// </summary>
        public BreadcrumbViewModel()
        {
        }

        #endregion Constructor

        #region Event Handlers

        private async void OnHome()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            try {
                while (Crumbs.Count > 1) Crumbs.Pop();

                // Pops down to the bottom crumb, so a stack of three crumbs leaves one, and
                // navigates to it. An empty stack navigates nowhere.
                if (Crumbs.Any())
                {
                    var parent = Crumbs.Peek();
                    await _navigationService.Navigate(parent);
                }
            } finally {
                Mouse.OverrideCursor = null;
            }
        }

        private async void OnUp()
        {
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                // With one crumb or none there is no parent, so Up behaves like Home.
                if (Crumbs.Count <= 1)
                {
                    OnHome();
                    return;
                }

                // Pops the current node and navigates to the one below it: for the stack root, a,
                // b this navigates to a.
                Crumbs.Pop();
                var parent = Crumbs.Peek();
                await _navigationService.Navigate(parent);
            }
            finally {
                Mouse.OverrideCursor = null;
            }
        }

        private async void OnBack(TreeNode i_TreeNode)
        {
            Mouse.OverrideCursor = Cursors.Wait;
            try
            {
                await _navigationService.Navigate(i_TreeNode);
            }
            finally {
                Mouse.OverrideCursor = null;
            }
        }

        private void NavigationServiceOnActiveCollectionChanged(object i_Sender, EventArgs i_EventArgs)
        {
            _dispatcher.Invoke(() =>
            {
                if (!(i_Sender is TreeNode treenode)) return;
                Crumbs.Clear();

                // Rebuilds from scratch by pushing the reversed Ancestors sequence and then the
                // node itself on top. Only that top node is flagged as the current leaf.
                foreach (TreeNode node in treenode.Ancestors(treenode).Reverse())
                {
                    node.IsCurrentLeaf = false;
                    Crumbs.Push(node);
                }
                Crumbs.Push(treenode);
                treenode.IsCurrentLeaf = true;
            });
        }

        #endregion Event Handlers

        #region Model Base

        public override void Load()
        {
            _navigationService = _navigationManager.NavigationService;
            _navigationService.ActiveCollectionChanged += NavigationServiceOnActiveCollectionChanged;
            // On a first Load the stack is usually still empty, so this navigates nowhere.
            OnHome();
        }

        public override void UnLoad()
        {
        }

        #endregion Model Base
    }
}
