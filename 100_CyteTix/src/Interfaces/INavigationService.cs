/*
 * Contract for a tree navigation service: it exposes the full tree and the currently active node
 * collection, single or multiple selection, the selected node's details and a parent service that
 * supports CRUD operations. It raises events when these change and offers asynchronous node
 * initialization, refresh, reinitialization and navigation.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using CyteTix.Models;
using CyteTix.Services;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace CyteTix.Interfaces
{
    public interface INavigationService
    {
        bool IsBusy { get; set; }

        ObservableCollection<TreeNode> ActiveCollection { get; }


        ObservableCollection<TreeNode> TreeCollection { get; }

        /// <summary>
        /// Gets the last navigated node.
        /// </summary>
        TreeNode NavigatedNode { get; }

        TreeNode SelectedItem { get; set; }


        bool IsMultiSelection { get; set; }

        /// <summary>
        /// Gets or sets the selected items As List
        /// </summary>
        IList SelectedItemsList { get; set; }

        /// <summary>
        /// Gets or sets the selected items As Observable Collection
        /// </summary>
        ObservableCollection<TreeNode> SelectedItems { get; set; }

        IServiceCRUDable ParentService { get; }

        Detail SelectedDetails { get; set; }


        // event delegate
        event NavigationService.ItemChangedHandler<Detail> SelectedDetailsChanged;

        /// <summary>
        /// All handler delegate types are nested in the NavigationService class, so implementers
        /// and subscribers of this interface depend on that class.
        /// </summary>
        event NavigationService.ItemChangedHandler<TreeNode> SelectedItemChanged;

        event NavigationService.MouseOverItemChangedHandler<TreeNode> MouseOverItemChanged;

        event NavigationService.MouseDoubleClickItemChangedHandler<TreeNode> MouseDoubleClickItemChanged;

        event NavigationService.ItemsChangeHandler<ObservableCollection<TreeNode>> SelectedItemsChanged;

        /// <summary>
        /// Uses a plain EventHandler, so subscribers get no collection in the arguments and must
        /// read ActiveCollection.
        /// </summary>
        event EventHandler ActiveCollectionChanged;

        void Initialize();

        Task<bool> InitializeNode(TreeNode i_TreeNode);

        Task RefreshNode(TreeNode i_TreeNode);

        Task Navigate(TreeNode i_TargetNode);

        /// <summary>
        /// Takes an SDK INode rather than a TreeNode, unlike InitializeNode and RefreshNode.
        /// </summary>
        Task ReinitializeNode(INode i_Node);

        void Clear();

        /// <summary>
        /// An overload of Initialize that takes a service and reports success as a bool, unlike the
        /// parameterless form.
        /// </summary>
        Task<bool> Initialize(IServiceCRUDable i_ActiveServiceUpdated);
    }
}
