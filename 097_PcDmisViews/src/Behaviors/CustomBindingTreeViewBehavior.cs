/*
 * Whenever the bound item changes, this WPF behavior brings that item's row of a virtualized
 * summary tree into view, expanding collapsed groups on the way. While the part program executes,
 * it also highlights the outermost collapsed group that hides the item. Control passes from the
 * property-changed callback to SelectionItem, which tries three ways in turn: the realized
 * top-level container, then the item's top-level index, and finally the ancestor chain from
 * FindParent. That chain is expanded outer to inner by ExpandSummaryTreeViewItem, and the row is
 * then located inside the innermost group. Two static fields, the current row index and the last
 * expanded group container, are shared by every instance and carry values between these methods,
 * so ScrollIntoView must only run after selectedItemIndex holds the wanted row.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;
using System.Windows.Media;
using static System.Windows.Controls.ListViewItem;
using PcDmisViewModels;

namespace PcDmisViews.Behaviors
{
    /// <summary>
    /// Attached to a TreeView whose DataContext is a SummaryTreeViewModel; all work runs in static
    /// methods, so separate instances share the same state.
    /// </summary>
    public class CustomBindingTreeViewBehavior : Behavior<TreeView>
    {
        /// <summary>
        /// Bound item whose row should be shown; each change runs OnPropertyChanged, where all of
        /// this behavior's work starts. No default value is given, so it starts as null.
        /// </summary>
        public static readonly DependencyProperty BringIntoViewItemProperty = DependencyProperty.Register("BringIntoViewItem",
          typeof(Object), typeof(CustomBindingTreeViewBehavior), new FrameworkPropertyMetadata() { PropertyChangedCallback = OnPropertyChanged });

        /// <summary>
        /// Row index currently being worked on, shared by all instances. OnPropertyChanged resets
        /// it to -1, the lookups overwrite it, and ScrollIntoView reads it instead of taking a
        /// parameter.
        /// </summary>
        static int selectedItemIndex = 0;
        /// <summary>
        /// CLR wrapper over the dependency property; bindings set the value through the property
        /// system, not through these accessors.
        /// </summary>
        public Object BringIntoViewItem
        {
            get { return (Object)GetValue(BringIntoViewItemProperty); }
            set { SetValue(BringIntoViewItemProperty, value); }
        }

        /// <summary>
        /// Static and typed dynamic: holds the last group container that ExpandSummaryTreeViewItem
        /// expanded. It is not cleared between selections, and the recursive expansion passes its
        /// result back through this field rather than through return values.
        /// </summary>
        static dynamic parentGroupItem;

        static void OnPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            // A null new value, as when the binding is cleared, does nothing; the equality test is
            // by reference on object.
            if (e.OldValue == e.NewValue || e.NewValue == null || d == null)
                return;

            // d is the behavior instance because the property is registered on this type;
            // AssociatedObject is null until the behavior is attached, which the next check
            // covers.
            var behavior = d as CustomBindingTreeViewBehavior;
            var treeView = behavior.AssociatedObject as TreeView;
            if (treeView == null)
                return;
            // Reset the index of last selected item index
            selectedItemIndex = -1;
            // The property is typed object; any value that is not a SummaryTreeViewItem becomes
            // null here.
            SummaryTreeViewItem selectedItem = e.NewValue as SummaryTreeViewItem;
            SelectionItem(treeView,selectedItem);
        }
        /// <summary>
        /// Selects the particular item in the treeview, using its Id (hItem).
        /// </summary>
        /// <param name="treeView">Summary Treeview</param>
        /// <param name="selectedItem"></param>
        private static void SelectionItem(TreeView treeView, SummaryTreeViewItem selectedItem)
        {
            // Read from the tree's DataContext; nothing happens unless the program is shown in
            // summary mode.
            var tvm = (SummaryTreeViewModel)treeView.DataContext;
            if (tvm != null && tvm.IsPartProgramInSummaryMode)
            {
                if(tvm.IsPartProgramExecuting)
                {
                    // During execution the group highlight is updated first. If the incoming item
                    // is already the first highlighted entry, the whole selection is skipped,
                    // including the scroll.
                    if (tvm.SelectedGroupItemDuringExecution.Count > 0 && selectedItem == tvm.SelectedGroupItemDuringExecution[0])
                        return;
                    else
                        HandleGroupSelection(treeView, selectedItem, tvm.SelectedGroupItemDuringExecution);
                }
                //Condition simulation if the selected commands is inside the expanded group and visible
                TreeViewItem treeviewItem = (TreeViewItem)treeView.ItemContainerGenerator.ContainerFromItem(selectedItem);
                // Only a realized top-level row is found here; nested rows and rows virtualized
                // out of view give null.
                if (treeviewItem != null)
                {
                    BringTreeViewItemIntoView(treeviewItem);
                }
                else
                {
                    // When not all commands have loaded, nothing more is tried after the direct
                    // lookup failed.
                    bool isAllCommandsLoaded = tvm.haveAllCommandsLoaded;
                    if (treeView.Items.Count > 0 && isAllCommandsLoaded)
                    {
                        var collection = tvm.SummaryElements;
                        // Matched by hItem, not by reference. The index from SummaryElements is
                        // then used as a row index of the tree itself, so it lines up only when
                        // that collection is the tree's top level. With no top-level match,
                        // selectedItemIndex keeps the -1 set in OnPropertyChanged.
                        foreach (var summaryTreeViewItem in collection)
                        {
                            if (summaryTreeViewItem.hItem == selectedItem.hItem)
                            {
                                selectedItemIndex = collection.IndexOf(summaryTreeViewItem);
                                break;
                            }
                        }
                        if (selectedItemIndex >= 0)
                        {
                            // A top-level row outside the realized range has no container yet.
                            var itemContainer = treeView.ItemContainerGenerator.ContainerFromIndex(selectedItemIndex) as TreeViewItem;
                            if (itemContainer != null)
                            {
                                BringTreeViewItemIntoView(itemContainer);
                            }
                            else
                            {
                                // Scrolls the tree's panel to selectedItemIndex so that the
                                // container is generated, then asks for it again.
                                ScrollIntoView(treeView);
                                var itemNestedContainer = (TreeViewItem)treeView.ItemContainerGenerator.ContainerFromIndex(selectedItemIndex);
                                if (itemNestedContainer != null)
                                {
                                    BringTreeViewItemIntoView(itemNestedContainer);
                                }
                            }
                        }
                        else
                        {
                            //When file is collapsed the items in file will be not them on Treeview, we are looking for the parent items and
                            // expanding them till find the select Item and bring that into the visible region of the Treeview
                            var treeviewItemId = ((SummaryTreeViewItem)treeView.Items[0]).hParent;
                            // Ancestors come back innermost first: for top-level group A holding
                            // group B holding command C, FindParent returns [B, A].
                            List<SummaryTreeViewItem> groupItems = new List<SummaryTreeViewItem>();
                            groupItems = FindParent(treeView.ItemsSource, selectedItem, treeviewItemId,null, groupItems);

                            if (groupItems != null)
                            {
                                // [B, A] becomes [A, B], so groups are expanded from the outside
                                // in, each one generating the containers of the next.
                                groupItems.Reverse();
                                // An empty list expands nothing, and the static parentGroupItem
                                // left from an earlier call is returned unchanged.
                                parentGroupItem = ExpandSummaryTreeViewItem(treeView, collection, groupItems);

                                if (parentGroupItem != null)
                                {
                                    // parentGroupItem is dynamic, so Items and its generator are
                                    // resolved at run time; the row is looked up in the innermost
                                    // group's own items.
                                    selectedItemIndex = parentGroupItem.Items.IndexOf(selectedItem);
                                    if (selectedItemIndex >= 0)
                                    {
                                        var itemContainer = (TreeViewItem)parentGroupItem.ItemContainerGenerator.ContainerFromIndex(selectedItemIndex);
                                        if (itemContainer != null)
                                        {
                                            BringTreeViewItemIntoView(itemContainer);
                                        }
                                        else
                                        {
                                            // When the row is still virtualized, GetTreeViewItem
                                            // expands and walks the group's subtree until a
                                            // container's DataContext is the item.
                                            var treadViewItem = GetTreeViewItem(parentGroupItem, selectedItem);
                                            if (treadViewItem != null)
                                                BringTreeViewItemIntoView(treadViewItem);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Expands, level by level, the containers of the ancestor groups listed outer to inner.
        /// For each listed group it finds the data item at this level by hItem, realizes its row
        /// through ScrollIntoView, expands it and recurses with that group's ChildElements.
        /// Recursive return values are ignored; the innermost expanded container reaches the caller
        /// through the static parentGroupItem.
        /// </summary>
        private static TreeViewItem ExpandSummaryTreeViewItem(dynamic parent, ObservableCollection<SummaryTreeViewItem> summaryTreeViewItems, List<SummaryTreeViewItem> groupItems)
        {
            dynamic itemsSource = parent;
            // parent is the TreeView on the first call and a TreeViewItem on recursive calls;
            // itemsSource becomes its Items, the rows it displays.
            if (parent is TreeView)
            {
                itemsSource = (parent as TreeView).Items;
            }
            else if (parent is TreeViewItem)
            {
                itemsSource = (parent as TreeViewItem).Items;
            }

            // Each level scans the whole groupItems list, but with unique hItem values only the
            // one group that lives at this level matches.
            foreach (var item in groupItems)
            {
                foreach (var treeviewItem in summaryTreeViewItems)
                {
                    if (treeviewItem.hItem == item.hItem)
                    {
                        // Stored in the static field because ScrollIntoView reads the row index
                        // from there.
                        selectedItemIndex = itemsSource.IndexOf(treeviewItem);
                        if (selectedItemIndex >= 0)
                        {
                            ScrollIntoView(parent);
                            var groupItemContainer = parent.ItemContainerGenerator.ContainerFromIndex(selectedItemIndex) as TreeViewItem;
                            // Only a realized row with children is expanded and descended into;
                            // otherwise this level ends without changing parentGroupItem.
                            if (groupItemContainer != null && groupItemContainer.HasItems)
                            {
                                groupItemContainer.IsExpanded = true;
                                groupItemContainer.BringIntoView();
                                parentGroupItem = groupItemContainer;
                                ExpandSummaryTreeViewItem(groupItemContainer, treeviewItem.ChildElements, groupItems);
                            }

                        }
                        else
                        {
                            Console.WriteLine("Not able to find Treeview item");
                        }
                    }
                }
            }
            return parentGroupItem;
        }
        #region Scrolling for the VirtualStackPanel
        /// <summary>
        /// Scrolls the first VirtualizingStackPanel found below item so that row selectedItemIndex
        /// is generated. The index must be set beforehand, and it must index that panel's own
        /// items.
        /// </summary>
        private static void ScrollIntoView(Object item)
        {

            ItemsControl itemContainerGenerator;
            if (item is TreeViewItem)
            {
                // For a TreeViewItem, the search for a panel begins at the item itself, so its
                // own children's panel is scrolled. Layout is updated so a just-expanded item has
                // its panel.
                itemContainerGenerator = item as TreeViewItem;
                itemContainerGenerator.UpdateLayout();
            }
            else
            {
                itemContainerGenerator = item as ItemsControl;
            }
            // Any exception from the panel, such as an index outside its items, is only written to
            // the console, so callers just find no container afterwards.
            try
            {
                if (itemContainerGenerator != null)
                {
                    VirtualizingStackPanel virtualizingStack = FindVisualChild<VirtualizingStackPanel>(itemContainerGenerator);
                    if (virtualizingStack != null)
                    {
                        // Scrolls the panel so the row at that index gets a container even if it
                        // had none before.
                        virtualizingStack.BringIndexIntoViewPublic(selectedItemIndex);
                    }
                }
            }catch(Exception ex)
            {
                Console.WriteLine("Error occured at Summary mode custom binding treeview" + ex.Message.ToString());
            }
        }
        /// <summary>
        /// Depth-first, pre-order search below visual: each child is tested before its own
        /// descendants, and the first match is returned, or null if none. visual itself is never
        /// tested.
        /// </summary>
        private static T FindVisualChild<T>(Visual visual) where T : Visual
        {
            for (int i = 0; i < VisualTreeHelper.GetChildrenCount(visual); i++)
            {
                Visual child = (Visual)VisualTreeHelper.GetChild(visual, i);
                if (child != null)
                {
                    T correctlyTyped = child as T;
                    if (correctlyTyped != null)
                    {
                        return correctlyTyped;
                    }

                    T descendent = FindVisualChild<T>(child);
                    if (descendent != null)
                    {
                        return descendent;
                    }
                }
            }

            return null;
        }
        /// <summary>
        /// Recursively searches container and its descendants for the TreeViewItem whose
        /// DataContext is item, compared by reference. Every collapsed container it visits is
        /// expanded, including branches that do not hold the item, so the tree's expansion state
        /// changes as a side effect. Returns null when nothing matches.
        /// </summary>
        private static TreeViewItem GetTreeViewItem(ItemsControl container, object item)
        {
            if (container != null)
            {
                if (container.DataContext == item)
                {
                    return container as TreeViewItem;
                }
                // Expand the current container
                if (container is TreeViewItem && !((TreeViewItem)container).IsExpanded)
                {
                    // Expanding makes the container generate its children, which the loop below
                    // needs.
                    container.SetValue(TreeViewItem.IsExpandedProperty, true);
                }

                // Try to generate the ItemsPresenter and the ItemsPanel.
                // by calling ApplyTemplate.  Note that in the 
                // virtualizing case even if the item is marked 
                // expanded we still need to do this step in order to 
                // regenerate the visuals because they may have been virtualized away.

                container.ApplyTemplate();
                ItemsPresenter itemsPresenter =
                    (ItemsPresenter)container.Template.FindName("ItemsHost", container);
                if (itemsPresenter != null)
                {
                    itemsPresenter.ApplyTemplate();
                }
                else
                {
                    // The Tree template has not named the ItemsPresenter, 
                    // so walk the descendents and find the child.
                    itemsPresenter = FindVisualChild<ItemsPresenter>(container);
                    if (itemsPresenter == null)
                    {
                        container.UpdateLayout();

                        itemsPresenter = FindVisualChild<ItemsPresenter>(container);
                    }
                }

                // The first visual child of the items presenter is the items panel; this needs the
                // presenter found above to be non-null.
                Panel itemsHostPanel = (Panel)VisualTreeHelper.GetChild(itemsPresenter, 0);


                // Ensure that the generator for this panel has been created.
                UIElementCollection children = itemsHostPanel.Children;

                // Any panel not of this type takes the else branch, which only reads containers
                // that already exist.
                MyVirtualizingStackPanel virtualizingPanel =
                    itemsHostPanel as MyVirtualizingStackPanel;

                // The item count is read once; indexes are realized and searched in order, so the
                // first match in depth-first order wins.
                for (int i = 0, count = container.Items.Count; i < count; i++)
                {
                    TreeViewItem subContainer;
                    if (virtualizingPanel != null)
                    {
                        // Bring the item into view so
                        // that the container will be generated.
                        virtualizingPanel.BringIntoView(i);
                        subContainer =
                            (TreeViewItem)container.ItemContainerGenerator.
                            ContainerFromIndex(i);

                    }
                    else
                    {
                        subContainer =
                            (TreeViewItem)container.ItemContainerGenerator.
                            ContainerFromIndex(i);

                        // Bring the item into view to maintain the
                        // same behavior as with a virtualizing panel.
                        if (subContainer != null)
                        {
                            subContainer.BringIntoView();
                        }

                    }

                    if (subContainer != null)
                    {
                        // Search the next level for the object.
                        TreeViewItem resultContainer = GetTreeViewItem(subContainer, item);
                        if (resultContainer != null)
                        {
                            return resultContainer;
                        }
                    }
                }
            }
            return null;
        }
        #endregion
        /// <summary>
        /// While the program runs, highlights the outermost collapsed group that hides the selected
        /// command, so that command is shown through a visible row. Before a group is highlighted,
        /// earlier highlights are cleared, so the shared list then holds just that group.
        /// </summary>
        private static void HandleGroupSelection(TreeView treeView, SummaryTreeViewItem selectedItem, IList<SummaryTreeViewItem> selectedGroupItemDuringExecution)
        {
            // Top-level items are taken to share the hParent of the first row; this needs at least
            // one row in the tree.
            var treeviewItemId = ((SummaryTreeViewItem)treeView.Items[0]).hParent;
            if (IsInsideGroup(treeView, selectedItem, treeviewItemId))
            {
                List<SummaryTreeViewItem> groupItems = new List<SummaryTreeViewItem>();
                groupItems = FindParent(treeView.ItemsSource, selectedItem, treeviewItemId, null, groupItems);

                if (groupItems.Any())
                {
                    // The last entry of the innermost-first chain is the top-level ancestor.
                    // Example with chain [B, A]: A collapsed highlights A; A expanded and B
                    // collapsed lets the loop below highlight B; both expanded highlights nothing.
                    int index = groupItems.Count - 1;
                    SummaryTreeViewItem group = groupItems[index];

                    //When the file is not expanded will highlist that
                    if (!group.IsItemExpanded)
                    {
                        // Clear last selected item and values
                        ClearLastSelectedGroups(selectedGroupItemDuringExecution);

                        // highlist the last selected item and update peoperies.
                        group.IsSelected = true;
                        selectedGroupItemDuringExecution.Add(group);
                        return;
                    }
                    else
                    {
                        // group expanded and scrolling down one by one document comes to selection start clear that group selected in last cycle
                        if (group.IsItemExpanded)
                            ClearLastSelectedGroups(selectedGroupItemDuringExecution);
                    }

                    // The outermost group is expanded, so check the inner groups
                    for (int docIndex = index - 1; docIndex >= 0; docIndex--)
                    {
                        // Walks from the group just inside the top level toward the command's
                        // immediate parent; the first collapsed one is the outermost hidden level.
                        group = groupItems[docIndex];
                        if (!group.IsItemExpanded)
                        {
                            // Clear last selected item and values
                            ClearLastSelectedGroups(selectedGroupItemDuringExecution);

                            // highlist the last selected item and update peoperies.
                            group.IsSelected = true;
                            selectedGroupItemDuringExecution.Add(group);
                            return;
                        }
                        // group expanded and scrolling down one by one command comes to selection start clear that group selected in last cycle
                        else if (group.IsSelected)
                            ClearLastSelectedGroups(selectedGroupItemDuringExecution);
                    }
                }
            }
            else
            {
                // A top-level command needs no group highlight, so any highlight from an earlier
                // step is removed.
                ClearLastSelectedGroups(selectedGroupItemDuringExecution);
            }
        }
        /// <summary>
        /// Unmarks every highlighted group and empties the list; a null list is ignored.
        /// </summary>
        private static void ClearLastSelectedGroups(IList<SummaryTreeViewItem> selectedGroupItemDuringExecution)
        {
            if (selectedGroupItemDuringExecution != null)
            {
                foreach (var item in selectedGroupItemDuringExecution)
                {
                    item.IsSelected = false;
                }
                selectedGroupItemDuringExecution.Clear();
            }
        }
        /// <summary>
        /// Estimates a scroll offset by giving each visible item an equal share of the scrollable
        /// height: with ScrollableHeight 500, 50 visible items and 10 above, the result is 500 / 50
        /// * 10 = 100. Zero visible items gives infinity or NaN from double division rather than an
        /// exception.
        /// </summary>
        private static double CalculateOffSet(ScrollViewer scrollViewer, int noOffItemsAbove, int totalVisibleItems)
        {
            return (scrollViewer.ScrollableHeight / totalVisibleItems) * noOffItemsAbove;
        }
        /// <summary>
        /// Calculate the number of visible items count above to the selected item - To making the scroll to the Selected, opening groups, Collapse last command selected acts
        /// </summary>
        /// <param name="itemSource"></param>
        /// <param name="summaryTreeViewItem"></param>
        /// <returns></returns>
        private static ItemsInformation GetNoOffAboveItemsCount(IEnumerable itemSource, SummaryTreeViewItem summaryTreeViewItem)
        {
            // Counts rows in pre-order as the tree shows them. NoOffItems counts children only of
            // expanded groups, and NoOffAboveVisibleItems is the 1-based row of the item or of its
            // outermost collapsed ancestor. Example: for [X, G expanded holding [Y, Z], W] and Z,
            // the result is above 4, count 5. With G collapsed it is above 2, count 3,
            // foundInCollapesedGroup set and collapsedGroup G. Every element must be a
            // SummaryTreeViewItem, because the foreach casts it.
            ItemsInformation itemsInformation = new ItemsInformation();
            foreach (SummaryTreeViewItem item in itemSource)
            {
                itemsInformation.NoOffItems += 1;
                //If item is selected Item then update noOfItemAbove
                if (item.hItem == summaryTreeViewItem.hItem)
                {
                    itemsInformation.IsItemFound = true;
                    itemsInformation.NoOffAboveVisibleItems = itemsInformation.NoOffItems;
                }
                else
                {
                    if (item.ChildElements != null && item.ChildElements.Count > 0)
                    {
                        // Children are always counted recursively, even under collapsed groups, to
                        // learn whether the item is inside; their row count is added only when the
                        // group is expanded.
                        ItemsInformation childItemsCount = GetNoOffAboveItemsCount(item.ChildElements, summaryTreeViewItem);
                        if (item.IsItemExpanded)
                        {
                            // Has Sub child and expanded select that item
                            if (itemsInformation.IsItemFound == false && childItemsCount.IsItemFound == true)
                            {
                                // A position inside an expanded group is offset by the rows up to
                                // and including the group itself.
                                itemsInformation.NoOffAboveVisibleItems = itemsInformation.NoOffItems + childItemsCount.NoOffAboveVisibleItems;
                                itemsInformation.IsItemFound = childItemsCount.IsItemFound;
                                itemsInformation.foundInCollapesedGroup = childItemsCount.foundInCollapesedGroup;
                                itemsInformation.collapsedGroup = childItemsCount.collapsedGroup;
                            }
                            itemsInformation.NoOffItems += childItemsCount.NoOffItems;

                        }
                        else
                        {
                            if (childItemsCount.IsItemFound == true)
                            {
                                // A hidden item is reported at the row of its collapsed group, and
                                // this group replaces any collapsed group reported from deeper
                                // down.
                                itemsInformation.NoOffAboveVisibleItems = itemsInformation.NoOffItems;
                                itemsInformation.foundInCollapesedGroup = true;
                                itemsInformation.IsItemFound = true;
                                itemsInformation.collapsedGroup = item;
                            }
                        }
                    }
                }
            }
            return itemsInformation;
        }
        /// <summary>
        /// Raises the container's request to be scrolled into view, which an enclosing ScrollViewer
        /// handles.
        /// </summary>
        private static void BringTreeViewItemIntoView(TreeViewItem treeViewItem)
        {
            treeViewItem.BringIntoView();
        }
        /// <summary>
        /// Check the selected item is root item or sub child
        /// </summary>
        /// <param name="treeView"></param>
        /// <param name="selectedTreeviewItem"></param>
        /// <param name="RootTreeviewId"></param>
        /// <returns></returns>
        private static bool IsInsideGroup(TreeView treeView, SummaryTreeViewItem selectedTreeviewItem, ulong RootTreeviewId)
        {
            // True whenever the item's parent is not the top-level parent id, so a command at the
            // top level is not inside a group.
            var isInsideGroup = false;
            if (selectedTreeviewItem.hParent != RootTreeviewId)
            {
                isInsideGroup = true;
            }
            return isInsideGroup;
        }
        /// <summary>
        /// Find the parents in the tree view until the parent item got to root item or found the selected item - Used for Selection highlight, Scroll TO Selected Item
        /// </summary>
        /// <param name="itemSource"></param>
        /// <param name="summaryTreeViewItem"></param>
        /// <param name="treeviewItemId"></param>
        /// <param name="secChildItemSource"></param>
        /// <param name="groupParentList"></param>
        /// <returns></returns>
        private static List<SummaryTreeViewItem> FindParent(IEnumerable itemSource, SummaryTreeViewItem summaryTreeViewItem, ulong treeviewItemId, IEnumerable secChildItemSource, List<SummaryTreeViewItem> groupParentList)
        {
            // Builds the chain of ancestor groups of the item, innermost first, ending with the
            // top-level ancestor whose hParent is treeviewItemId. itemSource stays the root
            // collection in every call so each next parent is searched from the top, while
            // secChildItemSource, when given, is the level scanned in this call. Example: A (hItem
            // 1, hParent 0) holds B (2, 1) holding C (3, 2), root id 0: searching A's children
            // finds B, then a fresh search from the root finds A, giving [B, A].
            IEnumerable itemSources;
            if (secChildItemSource == null)
                itemSources = itemSource;
            else
                itemSources = secChildItemSource;
            SummaryTreeViewItem temp = null;
            foreach (SummaryTreeViewItem item in itemSources)
            {
                if (item.hItem == summaryTreeViewItem.hParent)
                {
                    if (groupParentList == null)
                    {
                        // A null list is replaced by a new one, so the caller must use the
                        // returned list.
                        groupParentList = new List<SummaryTreeViewItem>();
                    }
                    groupParentList.Add(item);
                    // Only the frame that reaches the top-level ancestor stops its loop early;
                    // other frames keep scanning the rest of their level.
                    if (item.hParent == treeviewItemId)
                    {
                        temp = item;
                        break;
                    }
                    else
                    {
                        // The parent found is not at top level, so its own parent is searched for
                        // from the root.
                        groupParentList = FindParent(itemSource, item, treeviewItemId, null, groupParentList);
                    }
                }
                else if (item.ChildElements != null && item.ChildElements.Count > 0)
                {
                    // Descends into a group's children, carrying the chain built so far.
                    groupParentList = FindParent(itemSource, summaryTreeViewItem, treeviewItemId, item.ChildElements, groupParentList);
                }
                if (temp != null)
                    break;
            }

            // Returns the list it was given, unchanged when no parent matches.
            return groupParentList;
        }

    }
}
