/*
 * A WPF templated control that shows a tree of ListItem objects, filters it by a search string and
 * tag filters, and keeps a single or multi selection whose order the user can rearrange. Click
 * handlers (SelectItem, RemoveFromSelectedItem, ToggleMultiSelection) feed
 * DoUpdateSelectedItemsList, which keeps SelectedItems and each item's 1-based SelectedPosition in
 * step. MoveSelectedItemUp/Down only swap positions and set move flags; DoReorder later moves the
 * collection to match and refreshes the arrow visibility through UpdateCanMove. ApplyFilter walks
 * the tree recursively, setting each item's Visibility, IsSelectable and ChildrenVisibility. A 500
 * ms timer, hooked in OnApplyTemplate, repeatedly marshals to the UI thread to restyle tree items
 * that lie inside the PART_ScrollView viewport.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Collections.ObjectModel;
using Garrolor.Metrology.Controls.Extensions;
using System.Linq;
using System.Collections.Generic;
using System.Timers;
using System.Windows.Media;
using Garrolor.Metrology.Controls.Core;
using System.Windows.Input;
using System.Windows.Threading;

namespace Garrolor.Metrology.Controls
{
  public class FeatureControl: Control, IDisposable
  {
    /// <summary>
    /// Starts ticking as soon as the control is constructed and repeats every 500 ms; Elapsed is
    /// raised on a thread-pool thread, so UpdateTemplates must hop to the Dispatcher before
    /// touching any visual.
    /// </summary>
    private readonly Timer _timeoutTimer = new Timer {Enabled = true, AutoReset = true, Interval = 500};
    // The feature types that DimensionSharedViews and GeometricToleranceView name; the icon templates are keyed by these names.
    public enum IconEnum
    {
      Undefined,
      POINT,
      AUTO_POINT_ANGLE,
      AUTO_POINT_CORNER,
      AUTO_POINT_EDGE,
      AUTO_POINT_HIGH,
      AUTO_POINT_SURFACE,
      SHAREDPOINT,
      CIRCLE,
      CIRCLE2D,
      CONE,
      CONE3D,
      CYLINDER,
      CYLINDER3D,
      TAPERCYL,
      TSCYLINDER,
      ELLIPSE,
      LINE,
      PLANE,
      POLYGON,
      SLOT,
      SQUARE_SLOT,
      SQUARE_SLOT2D,
      NOTCH,
      SPHERE,
      SPHERE3D,
      FACE,
      WIDTH3D,
      SCAN,
      GENERIC_GEOM,
      FeatureOfDerivedSize,
      TopOrgin,
    }

    /// <summary>
    /// Pairs a realized TreeViewItem with whether its ListItem has child items, as collected by
    /// FindTreeViewItems on each timer tick.
    /// </summary>
    private class TreeViewItemEx
    {
      public TreeViewItem TreeViewItem { get; set; }

      public bool HasChildren { get; set; }
    }

    /// <summary>
    /// Shared by all instances; loaded once in the static constructor from the
    /// NoSelectionTreeItemStyle resource and assigned by UpdateItems to rows inside the viewport.
    /// </summary>
    private readonly static Style ItemStyle;

    /// <summary>
    /// Range anchors for shift-click: the begin anchor is the last item clicked without shift, the
    /// end anchor is the item clicked most recently.
    /// </summary>
    private ListItem _beginSelectListItem;
    private ListItem _endSelectListItem;

    public static readonly DependencyProperty ListItemsProperty;
    [System.ComponentModel.Category("Feature Control")]
    public SortableListItemCollection<ListItem> ListItems
    {
      get { return (SortableListItemCollection<ListItem>) GetValue(ListItemsProperty); }
      set { SetValue(ListItemsProperty, value); }
    }

    public static readonly DependencyProperty SelectedItemsProperty;
    /// <summary>
    /// Order matters: in multi-select mode an item at index i carries SelectedPosition i + 1 once
    /// DoReorder has run.
    /// </summary>
    public SortableListItemCollection<ListItem> SelectedItems
    {
      get { return (SortableListItemCollection<ListItem>)GetValue(SelectedItemsProperty); }
      set { SetValue(SelectedItemsProperty, value); }
    }

    public static readonly DependencyProperty FiltersProperty;
    [System.ComponentModel.Category("Feature Control")]
    public ObservableCollection<FilterGroup> Filters
    {
      get { return (ObservableCollection<FilterGroup>) GetValue(FiltersProperty); }
      set { SetValue(FiltersProperty, value); }
    }

    /// <summary>
    /// Recomputed by ApplyFilter: true when the search string is non-empty or any filter in any
    /// group is switched on.
    /// </summary>
    public static readonly DependencyProperty IsFilterActiveProperty;
    [System.ComponentModel.Category("Feature Control")]
    public bool IsFilterActive
    {
      get { return (bool) GetValue(IsFilterActiveProperty); }
      set { SetValue(IsFilterActiveProperty, value); }
    }

    public static readonly DependencyProperty SearchStringProperty;
    [System.ComponentModel.Category("Feature Control")]
    public string SearchString
    {
      get { return (string)GetValue(SearchStringProperty); }
      set { SetValue(SearchStringProperty, value); }
    }

    public static readonly DependencyProperty SelectionPositionVisibilityProperty;
    [System.ComponentModel.Category("Feature Control")]
    public Visibility SelectionPositionVisibility
    {
      get { return (Visibility)GetValue(SelectionPositionVisibilityProperty); }
      set { SetValue(SelectionPositionVisibilityProperty, value); }
    }

    /// <summary>
    /// When false, DoUpdateSelectedItemsList leaves SelectedItems alone and instead deselects other
    /// top-level items so only one stays selected.
    /// </summary>
    public static readonly DependencyProperty AllowMultiSelectionProperty;
    [System.ComponentModel.Category("Feature Control")]
    public bool AllowMultiSelection
    {
      get { return (bool) GetValue(AllowMultiSelectionProperty); }
      set { SetValue(AllowMultiSelectionProperty, value); }
    }

    public static readonly DependencyProperty ReorderItemsVisibilityProperty;
    [System.ComponentModel.Category("Feature Control")]
    public Visibility ReorderItemsVisibility
    {
      get { return (Visibility) GetValue(ReorderItemsVisibilityProperty); }
      set { SetValue(ReorderItemsVisibilityProperty, value); }
    }

    /// <summary>
    /// Defaults to true, so a plain click (no shift or ctrl) clears the current selection before
    /// selecting the clicked item.
    /// </summary>
    public static readonly DependencyProperty SingleClickClearsSelectionProperty;
    [System.ComponentModel.Category("Feature Control")]
    public bool SingleClickClearsSelection
    {
      get { return (bool)GetValue(SingleClickClearsSelectionProperty); }
      set { SetValue(SingleClickClearsSelectionProperty, value); }
    }

    public static readonly DependencyProperty ListEmptyProperty;
    /// <summary>
    /// Set by ApplyFilter() to true when no item at any depth survives the filter.
    /// </summary>
    public bool ListEmpty
    {
      get { return (bool) GetValue(ListEmptyProperty); }
      set { SetValue(ListEmptyProperty, value); }
    }

    public static readonly DependencyProperty IconDataTemplateSelectorProperty;
    [System.ComponentModel.Category("Feature Control")]
    public DataTemplateSelector IconDataTemplateSelector
    {
      get { return (DataTemplateSelector)GetValue(IconDataTemplateSelectorProperty); }
      set { SetValue(IconDataTemplateSelectorProperty, value); }
    }

    public static readonly DependencyProperty ItemIconDataTemplateProperty;
    public DataTemplate ItemIconDataTemplate
    {
      get { return (DataTemplate)GetValue(ItemIconDataTemplateProperty); }
      set { SetValue(ItemIconDataTemplateProperty, value); }
    }

    public static readonly DependencyProperty SelectAllCommandProperty;
    [System.ComponentModel.Category("Feature Control")]
    public RelayCommand SelectAllCommand
    {
      get { return (RelayCommand)GetValue(SelectAllCommandProperty); }
      set { SetValue(SelectAllCommandProperty, value); }
    }

    public static readonly DependencyProperty SelectAllVisibilityProperty;
    public Visibility SelectAllVisibility
    {
      get
      {
        return (Visibility)GetValue(SelectAllVisibilityProperty);
      }
      set
      {
        SetValue(SelectAllVisibilityProperty, value);
      }
    }

    public static readonly DependencyProperty FiltersVisibilityProperty;
    public Visibility FiltersVisibility
    {
      get
      {
        return (Visibility)GetValue(FiltersVisibilityProperty);
      }
      set
      {
        SetValue(FiltersVisibilityProperty, value);
      }
    }

    public static readonly DependencyProperty SelectionChangedProperty;
    /// <summary>
    /// Stored as a dependency property so it can be bound; invoked after SelectItem and
    /// ClearSelectedItemsAndNotify, but not by the other selection methods.
    /// </summary>
    public Action SelectionChanged
    {
      get
      {
        return (Action)GetValue(SelectionChangedProperty);
      }
      set
      {
        SetValue(SelectionChangedProperty, value);
      }
    }

    #region Reorder
    /// <summary>
    /// Assigned in OnApplyTemplate; until then it is null.
    /// </summary>
    public RelayCommand ReorderSelectedItems { get; set; }
    #endregion

    private static ResourceDictionary MyDictionary { get; }

    // ScrollView with Tree Items
    private ScrollViewer _scrollView;
    private Dispatcher _uiThread;
    private List<TreeViewItemEx> _treeItems;

    static FeatureControl()
    {
      // Runs once per AppDomain; the cast yields null if the resource is not a ResourceDictionary,
      // and the next line indexes it directly.
      MyDictionary = Application.LoadComponent(new Uri("/Garrolor.Metrology.Controls;component/Themes/Generic.xaml", UriKind.RelativeOrAbsolute)) as System.Windows.ResourceDictionary;

      ItemStyle = (Style)MyDictionary["NoSelectionTreeItemStyle"];
      ListItemsProperty = DependencyProperty.Register(
                                  "ListItems", typeof(SortableListItemCollection<ListItem>), typeof(FeatureControl),
                                  new UIPropertyMetadata(null));
      SelectedItemsProperty = DependencyProperty.Register(
                                  "SelectedItems", typeof(SortableListItemCollection<ListItem>), typeof(FeatureControl),
                                  new UIPropertyMetadata(null));
      FiltersProperty = DependencyProperty.Register(
                                  "Filters", typeof(ObservableCollection<FilterGroup>), typeof(FeatureControl),
                                  new UIPropertyMetadata(null));
      IsFilterActiveProperty = DependencyProperty.Register(
                                  "IsFilterActive", typeof(bool), typeof(FeatureControl),
                                  new UIPropertyMetadata(false));
      SearchStringProperty = DependencyProperty.Register(
                                    "SearchString", typeof(string), typeof(FeatureControl),
                                    new UIPropertyMetadata(""));
      SelectionPositionVisibilityProperty = DependencyProperty.Register(
                                    "SelectionPositionVisibility", typeof(Visibility), typeof(FeatureControl),
                                    new UIPropertyMetadata(Visibility.Collapsed));
      AllowMultiSelectionProperty = DependencyProperty.Register(
                                    "AllowMultiSelection", typeof(bool), typeof(FeatureControl),
                                    new UIPropertyMetadata(false));
      ReorderItemsVisibilityProperty = DependencyProperty.Register(
                                    "ReorderItemsVisibility", typeof(Visibility), typeof(FeatureControl),
                                    new UIPropertyMetadata(Visibility.Visible));
      SingleClickClearsSelectionProperty = DependencyProperty.Register(
                                    "SingleClickClearsSelection", typeof(bool), typeof(FeatureControl),
                                    new UIPropertyMetadata(true));
      ListEmptyProperty = DependencyProperty.Register(
                                    "ListEmpty", typeof(bool), typeof(FeatureControl),
                                    new UIPropertyMetadata(false));
      IconDataTemplateSelectorProperty = DependencyProperty.Register(
                                   "IconDataTemplateSelector", typeof(DataTemplateSelector), typeof(FeatureControl),
                                   new UIPropertyMetadata(null));
      ItemIconDataTemplateProperty = DependencyProperty.Register(
                                   "ItemIconDataTemplate", typeof(DataTemplate), typeof(FeatureControl),
                                   new UIPropertyMetadata(null));
      SelectAllCommandProperty = DependencyProperty.Register(
                                   "SelectAllCommand", typeof(RelayCommand), typeof(FeatureControl),
                                   new UIPropertyMetadata(null));
      SelectAllVisibilityProperty = DependencyProperty.Register(
                                   "SelectAllVisibility", typeof(Visibility), typeof(FeatureControl),
                                   new PropertyMetadata(Visibility.Visible));
      FiltersVisibilityProperty = DependencyProperty.Register(
                                   "FiltersVisibility", typeof(Visibility), typeof(FeatureControl),
                                   new PropertyMetadata(Visibility.Visible));
      SelectionChangedProperty = DependencyProperty.Register(
                                   "SelectionChanged", typeof(Action), typeof(FeatureControl),
                                   new PropertyMetadata(null));
      // Makes WPF look up the default template from a style keyed by the FeatureControl type in
      // the theme dictionary.
      DefaultStyleKeyProperty.OverrideMetadata(typeof(FeatureControl), new FrameworkPropertyMetadata(typeof(FeatureControl)));
    }

    public FeatureControl()
    {
      // Gives each instance its own empty collection; SetCurrentValue sets the value without
      // replacing a binding or local value a consumer may supply.
      SetCurrentValue(SelectedItemsProperty, new SortableListItemCollection<ListItem>());
    }

    public override void OnApplyTemplate()
    {
      base.OnApplyTemplate();
      try
      {
        ReorderSelectedItems = new RelayCommand(DoReorder);
        IsFilterActive = false;

        // FindName returns null when the template lacks PART_ScrollView; a part of another type
        // throws InvalidCastException, which the catch below swallows.
        _scrollView = (ScrollViewer)Template.FindName("PART_ScrollView", this);

        if (_scrollView != null)
        {
          // _uiThread and _treeItems are set only when the scroll viewer part was found.
          _uiThread = Dispatcher;
          _treeItems = new List<TreeViewItemEx>();
        }

        // From here on every tick of the already running timer reaches UpdateTemplates.
        _timeoutTimer.Elapsed += UpdateTemplates;

      }
      catch (Exception e)
      {
        // Failures while applying the template are only written to the console; the control keeps
        // running without the missing pieces.
        Console.WriteLine(e);
      }
    }

    public void Dispose()
    {
      // Detaches the tick handler so timer ticks no longer reach this control.
      _timeoutTimer.Elapsed -= UpdateTemplates;
    }

    // Tree Items Searching in Tree from End to End
    private static List<TreeViewItemEx> FindTreeViewItems(DependencyObject @this)
    {
      // Child objects returned by GetChild are non-null, so this branch only triggers for a null
      // root.
      if (@this == null)
        return null;

      var items = new List<TreeViewItemEx>();
      // Depth-first, pre-order walk of the visual tree: a TreeViewItem is added before its nested
      // items, in visual child order, and only when its DataContext is a ListItem that is not
      // Collapsed.
      for (int i = 0, vis = VisualTreeHelper.GetChildrenCount(@this); i < vis; i++)
      {
        DependencyObject child = VisualTreeHelper.GetChild(@this, i);
        var treeViewItem = child as TreeViewItem;
        if (treeViewItem != null)
        {
          var item = treeViewItem.DataContext as ListItem;
          if (item != null && item.Visibility != Visibility.Collapsed)
            items.Add(new TreeViewItemEx
            {
              TreeViewItem = treeViewItem,
              HasChildren = item.Children != null && item.Children.Count > 0
            });
        }

        // Recursion continues into every child, including TreeViewItems, so nested rows appear in
        // the flat result too.
        items.AddRange(FindTreeViewItems(child));
      }
      return items;
    }

    // Timer Tick
    private void UpdateTemplates(object sender, ElapsedEventArgs e)
    {
      // UI Thread
      _uiThread.Invoke(UpdateItems);
    }

    //UI Thread
    private void UpdateItems()
    {
      // Tree Items Collection List Filling
      _treeItems = FindTreeViewItems(_scrollView);

      // Nothing realized yet (or everything filtered out); try again on the next tick.
      if (_treeItems.Count == 0) return;

      // Tree Items Descendants - Get Finded Items Frame Element (TreeView Elements Header and Border)
      var treeViewChildren = _treeItems.First().TreeViewItem.GetVisualDescendants().OfType<TreeViewItem>();

      // An expanded first row's ActualHeight includes its children, so a collapsed, visible
      // descendant with non-zero height is used as the single-row height sample; a collapsed first
      // row is measured directly.
      var visibleTreeElement = _treeItems.First().TreeViewItem.IsExpanded
        ? treeViewChildren.FirstOrDefault(t => (!t.IsExpanded && t.IsVisible && t.ActualHeight > 0))
        : _treeItems.First().TreeViewItem;

      if (visibleTreeElement == null) return;

      // Height of Tree Items
      double treeItemHeigth = visibleTreeElement.ActualHeight;
      // A zero height means layout has not run yet; styling is deferred to a later tick.
      if (Math.Abs(treeItemHeigth) < 0.00001) return;

      // Template Calculation
      foreach (TreeViewItemEx tvItem in _treeItems)
      {
        // System.Windows.Point Tree Element Translate Point
        System.Windows.Point treeViewItemPoint = tvItem.TreeViewItem.TranslatePoint(new System.Windows.Point(0,0), _scrollView);

        // Keeps rows that overlap the viewport: with a 24-unit row and ViewportHeight 300, a row
        // at Y = -20 (bottom at 4) or Y = 299 is styled, while Y = -30 (bottom at -6) or Y = 300
        // is not.
        if ((treeViewItemPoint.Y + treeItemHeigth) > 0 && (treeViewItemPoint.Y < _scrollView.ViewportHeight))
        {
          // The style is only ever assigned here; nothing in this class sets it back when a row
          // scrolls out of view.
          tvItem.TreeViewItem.Style = ItemStyle;
        }
      }
    }

    
    public void RemoveFromSelectedItem(object i_Sender, RoutedEventArgs i_E)
    {
      // The sender is cast to Button, so any other sender type throws; the button's Tag carries
      // the item to remove.
      if ((((Button)i_Sender).Tag is ListItem selected))
      {
        selected.SelectedPosition = -1;
        selected.IsSelected = false;
        SelectedItems.Remove(selected);
        // The item is already out of SelectedItems, so in multi mode this call only renumbers the
        // rest and refreshes the arrows; in single mode it returns early because IsSelected is
        // false.
        DoUpdateSelectedItemsList(selected);
      }
    }

    /// <summary>
    /// Reconciles the selection with i_Obj.IsSelected, which callers set before calling; it does
    /// not toggle the flag itself.
    /// </summary>
    public void DoUpdateSelectedItemsList(ListItem i_Obj)
    {
      if (AllowMultiSelection)
      {
        if (i_Obj.IsSelected)
        {
          if (SelectedItems.IndexOf(i_Obj) == -1)
          {
            // sets item as selected (list should never allow duplicates)
            SelectedItems.Add(i_Obj);
            // Positions are 1-based: the third item added gets Count 3 after the Add.
            i_Obj.SelectedPosition = SelectedItems.Count;
          }
        }
        else
        {
          i_Obj.SelectedPosition = -1;
          SelectedItems.Remove(i_Obj);
          // Renumbers after a removal: removing position 2 of 4 turns the former positions 3 and 4
          // into 2 and 3.
          for (int i = 0; i < SelectedItems.Count; i++)
          {
            SelectedItems[i].SelectedPosition = (i + 1);
          }
        }

        UpdateCanMove();
      }
      else
      {
        if (i_Obj.IsSelected == false)
        {
          return;
        }
        // clear all
        var items = ListItems.Where(i_X => i_X.IsSelected);
        // if single select remove all others
        foreach (var item in items)
        {
          if (item != i_Obj)
          {
            item.IsSelected = false;
          }
        }
      }
    }

    /// <summary>
    /// Clears multi seleciton list.
    /// </summary>
    public void ToggleMultiSelection(object i_Sender, RoutedEventArgs i_E)
    {
      // Resets positions and IsSelected on every item in SelectedItems, then also on any selected
      // top-level item in ListItems, which covers single mode where SelectedItems is not filled;
      // SelectionChanged is not raised.
      if (SelectedItems == null || ListItems == null) return;

      foreach (var item in SelectedItems)
      {
        item.SelectedPosition = -1;
        item.IsSelected = false;
      }

      var items = ListItems.Where(i_X => i_X.IsSelected);
      foreach (var item in items)
      {
        item.IsSelected = false;
      }

      SelectedItems.Clear();
    }

    /// <summary>
    /// Selects item.
    /// </summary>
    public void SelectItem(object i_Sender, RoutedEventArgs i_E)
    {
      // Modifier state is read at the moment of the click, not from the routed event.
      bool shiftDown = Keyboard.IsKeyDown(Key.LeftShift) || Keyboard.IsKeyDown(Key.RightShift);
      bool ctrlDown = Keyboard.IsKeyDown(Key.LeftCtrl) || Keyboard.IsKeyDown(Key.RightCtrl);

      ListItem listItemSelected = ((CheckBox)i_Sender).Tag as ListItem;
      // The end anchor moves on every click, whatever modifiers are held.
      _endSelectListItem = listItemSelected;

      // Shift-click needs an earlier anchor; without ctrl it replaces the selection with the
      // range, with ctrl it adds the range. The begin anchor stays put, so further shift-clicks
      // re-span from the same point.
      if (AllowMultiSelection && _beginSelectListItem != null && shiftDown)
      {
        if (!ctrlDown)
        {
          // clear all previously selected items
          ClearSelectedItems();
        }

        // select all between
        ExtendSelection(ListItems);
      }
      else if (AllowMultiSelection && _beginSelectListItem != null && ctrlDown)
      {
        // Ctrl-click moves the anchor to the clicked item and adds or removes just that item
        // according to its current IsSelected.
        _beginSelectListItem = listItemSelected;
        DoUpdateSelectedItemsList(listItemSelected);
      }
      else
      {
        if (SingleClickClearsSelection)
        {
          // clear all previously selected items
          ClearSelectedItems();
        }

        DoUpdateSelectedItemsList(listItemSelected);
        // A plain click becomes the anchor for a later shift-click range.
        _beginSelectListItem = listItemSelected;
      }

      SelectionChanged?.Invoke();
    }

    /// <summary>
    /// Walks the tree in display order (each parent before its children) with a flag that turns on
    /// at the first anchor met and off when a selectable second anchor is reached, so the range
    /// works whichever anchor comes first. The flag is returned so it carries across levels: with
    /// A, B{B1, B2}, C and anchors B1 and C, the walk selects B1, B2 and C but not B, which was
    /// visited before B1.
    /// </summary>
    private bool ExtendSelection(ObservableCollection<ListItem> i_List, int i_StartingIndex = 0, bool i_IsSelecting = false)
    {
      if (i_List == null)
      {
        return i_IsSelecting;
      }

      for (int i = i_StartingIndex; i < i_List.Count; i++)
      {
        var listItem = i_List[i];

        // Non-selectable items (hidden by the filter) inside the range are skipped rather than
        // selected.
        if (i_IsSelecting && listItem.IsSelectable)
        {
          listItem.IsSelected = true;

          DoUpdateSelectedItemsList(listItem);
          if (listItem == _beginSelectListItem || listItem == _endSelectListItem)
          {
            i_IsSelecting = false;
          }
        }
        else if (listItem == _beginSelectListItem || listItem == _endSelectListItem)
        {
          i_IsSelecting = true;
          listItem.IsSelected = true;

          DoUpdateSelectedItemsList(listItem);
        }

        // Children are visited after their parent, with the current flag passed down and the
        // updated flag carried on to the next sibling.
        if (listItem.Children?.Count > 0)
        {
          i_IsSelecting = ExtendSelection(listItem.Children, 0, i_IsSelecting);
        }
      }

      return i_IsSelecting;
    }

    /// <summary>
    /// Moves selected item up.
    /// </summary>
    public void MoveSelectedItemUp(object i_Sender, RoutedEventArgs i_E)
    {
      // Swaps SelectedPosition with the previous neighbour in SelectedItems without moving the
      // collection; the item must not be first, as index -1 makes the indexer throw (UpdateCanMove
      // hides the Up arrow at position 1). E.g. an item at position 3 becomes 2 and its neighbour
      // becomes 3.
      ListItem item = ((System.Windows.Controls.Button)i_Sender).Tag as ListItem;
      int currentIndex = SelectedItems.IndexOf(item);
      ListItem neighbour = SelectedItems[currentIndex - 1];
      neighbour.SelectedPosition++;
      item.SelectedPosition--;

      // The MoveUp/MoveDown flags stay set until DoReorder clears them.
      neighbour.MoveDown = true;
      item.MoveUp = true;
    }

    /// <summary>
    /// Moves selected item down.
    /// </summary>
    public void MoveSelectedItemDown(object i_Sender, RoutedEventArgs i_E)
    {
      // Mirror of MoveSelectedItemUp: the item must not be last, since index + 1 would be out of
      // range.
      ListItem item = ((System.Windows.Controls.Button)i_Sender).Tag as ListItem;
      int currentIndex = SelectedItems.IndexOf(item);
      ListItem neighbour = SelectedItems[currentIndex + 1];
      neighbour.SelectedPosition--;
      item.SelectedPosition++;

      neighbour.MoveUp = true;
      item.MoveDown = true;
    }

    private void DoReorder()
    {
      // Relies on the positions forming 1..Count. Each time an item sits at the wrong index it is
      // moved to its slot and the scan restarts at 0 (i = -1 then i++). E.g. [A(pos 2), B(pos 1)]:
      // A is moved to index 1, giving [B, A], and the rescan finds both in place.
      for (int i = 0; i < SelectedItems.Count; i++)
      {
        var item = SelectedItems[i];
        item.MoveDown = false;
        item.MoveUp = false;

        var crtIndex = SelectedItems.IndexOf(item);
        if (crtIndex != item.SelectedPosition - 1)
        {
          SelectedItems.Move(crtIndex, item.SelectedPosition - 1);
          i = -1;
        }
      }

      // Update buttons
      UpdateCanMove();
    }

    /// <summary>
    /// Hidden rather than Collapsed keeps the arrow's layout space, so rows stay aligned; a single
    /// selected item gets both arrows hidden.
    /// </summary>
    public void UpdateCanMove()
    {
      foreach (var item in SelectedItems)
      {
        item.MoveDownVisibility = Visibility.Visible;
        item.MoveUpVisibility = Visibility.Visible;

        if (item.SelectedPosition <= 1)
        {
          item.MoveUpVisibility = Visibility.Hidden;
        }

        if (item.SelectedPosition == SelectedItems.Count)
        {
          item.MoveDownVisibility = Visibility.Hidden;
        }
      }
    }


    public void ApplyFilter()
    {
      // ListEmpty is true when the recursive pass found nothing visible at any depth.
      ListEmpty = !ApplyFilter(ListItems);
    }

    public bool ApplyFilter(SortableListItemCollection<ListItem> i_SortableList)
    {
      // is filter clear?
      if (string.IsNullOrEmpty(SearchString) &&
          Filters.Count(i_X => i_X.Filters.Count(i_Y => i_Y.FilterIsOn) > 0) == 0)
      {
        IsFilterActive = false;
      }
      else
      {
        IsFilterActive = true;
      }

      bool isParentVisible = false;
      foreach (ListItem item in i_SortableList)
      {
        // First judges the item on its own; a visible child may still force it visible below.
        item.Visibility = IsItemVisible(item);

        if (item.Visibility == Visibility.Visible)
        {
          isParentVisible = true;
          item.IsSelectable = true;
        }
        else
        {
          item.IsSelectable = false;
        }

        // A parent that fails the filter but has a visible child is shown anyway yet stays
        // non-selectable, so range selection skips it. E.g. searching "hole" hides "Datum A" on
        // its own, but its child "Hole1" matches, so "Datum A" is shown with its children visible.
        if (item.Children?.Count > 0)
        {
          bool isChildrenVisible = ApplyFilter(item.Children);
          if (isChildrenVisible)
          {
            item.ChildrenVisibility = Visibility.Visible;

            isParentVisible = true;

            // Parent is visible
            if(item.Visibility != Visibility.Visible && !item.IsSelectable)
            {
              item.Visibility = Visibility.Visible;
            }
          }
          else
          {
            item.ChildrenVisibility = Visibility.Collapsed;
          }
        }
      }

      // True when any item at this level or below is visible, which lets the caller decide its own
      // ChildrenVisibility.
      return isParentVisible;
    }

    private Visibility IsItemVisible(ListItem i_Item)
    {
      // visibility test based on search string
      if (!string.IsNullOrEmpty(SearchString) &&
          i_Item.Name.IndexOf(SearchString, StringComparison.CurrentCultureIgnoreCase) == -1)
      {
        return Visibility.Collapsed;
      }

      // Groups with no filter switched on are ignored. Within a group the item passes if it shares
      // a tag with any active filter; every active group must pass. isVisibleByFilter is true when
      // some group fails. E.g. Type{Circle, Plane} and Status{Measured} on, item tags {Circle}:
      // Type passes, Status fails, so the item is collapsed.
      bool isVisibleByFilter = Filters.Where(group => group.Filters.Count(i_X => i_X.FilterIsOn) != 0)
        .Select(group => group.Filters
          .Where(filter => filter.FilterIsOn)
          .Any(filter => i_Item.Tags.Intersect(filter.Tags).Any())).Any(isVisible => !isVisible);
      if (isVisibleByFilter)
      {
        return Visibility.Collapsed;
      }

      return Visibility.Visible;
    }

    /// <summary>
    /// Clears the selected items.
    /// </summary>
    private void ClearSelectedItems()
    {
      // Iterates a copy because DoUpdateSelectedItemsList removes items from SelectedItems, and
      // changing a collection inside its own foreach throws.
      var selectedItems = new ObservableCollection<ListItem>(SelectedItems);
      foreach (var item in selectedItems)
      {
        item.IsSelected = false;
        DoUpdateSelectedItemsList(item);
      }
    }

    /// <summary>
    /// Clears the selected items meanwhile notify the change action if exists.
    /// </summary>
    public void ClearSelectedItemsAndNotify()
    {
      ClearSelectedItems();
      SelectionChanged?.Invoke();
    }

    /// <summary>
    /// Switches every filter off and empties the search, then re-runs ApplyFilter so every item
    /// becomes visible and selectable again and ListEmpty is recomputed.
    /// </summary>
    public void ClearFilter()
    {
      foreach (var group in Filters)
      {
        foreach (var filter in group.Filters)
        {
          filter.FilterIsOn = false;
        }
      }
      SearchString = "";
      IsFilterActive = false;
      ApplyFilter();
    }

    public void SortDefault()
    {
      // The sorted result goes through the ListItems setter, so anything bound to ListItems
      // receives the result of SortListItems.
      ListItems = ListItems.SortListItems(ListItems, SortableListItemCollection<ListItem>.SortStyle.Default);
    }

    public void SortNameAscending()
    {
      ListItems = ListItems.SortListItems(ListItems, SortableListItemCollection<ListItem>.SortStyle.Ascending);
    }

    public void SortNameDescending()
    {
      ListItems = ListItems.SortListItems(ListItems, SortableListItemCollection<ListItem>.SortStyle.Descending);
    }
  }
}
