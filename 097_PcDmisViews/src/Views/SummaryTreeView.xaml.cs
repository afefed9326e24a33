using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PcDmisViewModels;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for SummaryTreeView.xaml
    /// </summary>
    public partial class SummaryTreeView
    {
        /// <summary>
        /// Set only when a double-click runs a command, so the next tree resize can be told apart
        /// from ordinary resizes and flagged to the view model as a scroll change.
        /// </summary>
        private bool _isDoubleClick;

        public SummaryTreeView(SummaryTreeViewModel viewModel)
        {
            // DataContext is assigned before InitializeComponent so bindings resolve against the
            // view model from the first layout pass.
            DataContext = viewModel;
            InitializeComponent();
            // SearchTextBox exists only after InitializeComponent, so this hand-off must stay
            // below it.
            viewModel.SearchTextBox = SearchTextBox; // Filter
        }

        /// <summary>
        /// 트리뷰 항목 더블클릭 이벤트
        /// </summary>
        private void Control_OnMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (DataContext is SummaryTreeViewModel vm)
            {
                if (sender is TreeView view)
                {
                    if (view.SelectedItem is SummaryTreeViewItem selectedItem)
                    {
                        // Raised before the command runs, because the command may change the tree
                        // and fire SizeChanged while this flag is read.
                        _isDoubleClick = true;
                        vm.DoubleClickCommand.Execute(selectedItem.CommandId);
                    }
                }
            }
        }
    
        
        /// <summary>
        /// 동작 모드 전환
        /// (Simulation <--> DCC)
        /// </summary>
        private void ChangeMode()
        {
            if (DataContext is SummaryTreeViewModel vm)
            {
                vm.ChangeMode.Execute(null);
            }
        }

        private void HandleMark()
        {
            if (DataContext is SummaryTreeViewModel vm)
            {
                vm.Mark.Execute(null);
            }
        }

        /// <summary>
        /// Clicking the icon of an item outside the current selection replaces the whole selection
        /// with that item; clicking one already selected keeps a multi-selection intact, then marks
        /// it.
        /// </summary>
        private void CannoliIcon_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // Items are matched by reference, so a null context (sender without
            // SummaryTreeViewItem data) never matches and clears the selection.
            var senderContext = (sender as FrameworkElement)?.DataContext;
            if (DataContext is SummaryTreeViewModel vm)
            {
                var selectedItem = senderContext as SummaryTreeViewItem;
                var currentSelected = false;
                foreach (object item in vm.SelectedTreeViewItems)
                {
                    if (item == selectedItem)
                    {
                        currentSelected = true;
                        break;
                    }
                }

                if (!currentSelected)
                {
                    // Each removed item is also unflagged as selected and last-selected, so no
                    // stale highlight remains on items dropped from the list.
                    while (vm.SelectedTreeViewItems.Count > 0)
                    {
                        if (vm.SelectedTreeViewItems[0] is SummaryTreeViewItem item)
                        {
                            item.IsSelected = false;
                            item.IsLastSelectedItem = false;
                        }
                        vm.SelectedTreeViewItems.RemoveAt(0);
                    }
                    // A null item is added here when the sender's context is not a
                    // SummaryTreeViewItem.
                    vm.SelectedTreeViewItems.Add(senderContext as SummaryTreeViewItem);
                }

                HandleMark();
            }

        }

        private void HandleGraphElement(SummaryTreeViewItem selectedItem)
        {
            if (this.DataContext is SummaryTreeViewModel vm)
            {
                vm.GraphElement.Execute(selectedItem);
            }
        }

        /// <summary>
        /// Same selection rule as the mark icon, but it shows or hides the clicked item's graph
        /// element instead.
        /// </summary>
        private void ShowHideIcon_MouseDown(object sender, MouseButtonEventArgs e)
        {
            var senderContext = (sender as FrameworkElement)?.DataContext;
            if (DataContext is SummaryTreeViewModel vm)
            {
                var selectedItem = senderContext as SummaryTreeViewItem;
                var currentSelected = false;
                foreach (object item in vm.SelectedTreeViewItems)
                {
                    if (item == selectedItem)
                    {
                        currentSelected = true;
                        break;
                    }
                }

                if (!currentSelected)
                {
                    while (vm.SelectedTreeViewItems.Count > 0)
                    {
                        if (vm.SelectedTreeViewItems[0] is SummaryTreeViewItem item)
                        {
                            item.IsSelected = false;
                            item.IsLastSelectedItem = false;
                        }
                        vm.SelectedTreeViewItems.RemoveAt(0);
                    }

                    vm.SelectedTreeViewItems.Add(senderContext as SummaryTreeViewItem);
                }

                HandleGraphElement(selectedItem);                    
            }
            // Marked handled so the click does not bubble to the TreeView and change selection or
            // count toward a double-click.
            e.Handled = true;
        }

        /// <summary>
        /// The CheckBox has already flipped IsDCCMode through its binding before Click fires.
        /// </summary>
        private void ModeButton_Click(object sender, RoutedEventArgs e)
        {
#if NATIVE_HOST // left out: whether editing is allowed is the host's answer (native presentation logic)
            var vm = DataContext as SummaryTreeViewModel;
            // Called before the null check, so a DataContext that is not a SummaryTreeViewModel
            // throws here.
            var isEditingAllowed = vm.isEditingAllowed();
            var senderContext = (sender as FrameworkElement)?.DataContext;
            if (vm != null)
            {
                var selectedItem = senderContext as SummaryTreeViewItem;
                var currentSelected = false;
                foreach (object item in vm.SelectedTreeViewItems)
                {
                    if (item == selectedItem)
                    {
                        currentSelected = true;
                        break;
                    }
                }

                if (!currentSelected)
                {
                    while (vm.SelectedTreeViewItems.Count > 0)
                    {
                        if (vm.SelectedTreeViewItems[0] is SummaryTreeViewItem item)
                        {
                            item.IsSelected = false;
                            item.IsLastSelectedItem = false;
                        }
                        vm.SelectedTreeViewItems.RemoveAt(0);
                    }

                    vm.SelectedTreeViewItems.Add(senderContext as SummaryTreeViewItem);
                }


                // When editing is not allowed, the binding's toggle is undone by flipping the
                // selected item's value back.
                if (isEditingAllowed == false)
                {
                    // 수정 불가능 상태면 토글버튼을 해제한다.
                    vm.SelectedTreeViewItem.IsDCCMode = !vm.SelectedTreeViewItem.IsDCCMode;
                }
                else
                {
                    ChangeMode();
                }
            }
#endif
        }

        private void Border_MouseEnter(object sender, MouseEventArgs e)
        {
            if (DataContext is SummaryTreeViewModel vm)
            {
                vm.onMouseEnter(e);
            }
        }

        private void Border_MouseLeave(object sender, MouseEventArgs e)
        {
            if (DataContext is SummaryTreeViewModel vm)
            {
                vm.onMouseTreeItemLeave();
            }
        }

        /// <summary>
        /// Resets the flag on the first resize after a double-click only; later resizes leave
        /// IsScrollChanged alone.
        /// </summary>
        private void TreeViewSummary_OnSizeChanged(object sender, SizeChangedEventArgs e)
        {
            if (this._isDoubleClick)
            {
                this._isDoubleClick = false;

                if (DataContext is SummaryTreeViewModel vm)
                {
                    vm.IsScrollChanged = true;
                }
            }
        }
    }
}
