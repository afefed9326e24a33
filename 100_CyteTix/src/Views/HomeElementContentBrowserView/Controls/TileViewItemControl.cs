/*
 * A ListBoxItem container that reports hover and double-click to its owning TileViewControl. Hover
 * is reported only while nothing in the owner is selected and no submenu is open. Entering reports
 * this container and leaving reports null. While hovered, it hooks SubmenuOpened and SubmenuClosed
 * on MenuItems found in its visual tree. Those handlers set a static flag shared by all
 * containers, and while it is set hover reporting stops.
 */
using System.Linq;
using System.Windows.Controls;
using CyteTix.Models;
using CyteTix.Views.HomeElementContentBrowserView.Helpers;
using System.Windows.Input;

namespace CyteTix.Views.HomeElementContentBrowserView.Controls
{
    public class TileViewItemControl : ListBoxItem
    {
        #region Data Members

        /// <summary>
        /// Records whether this container last reported hover, so each enter and each leave is
        /// reported only once.
        /// </summary>
        private bool IsMouseOverState { get; set; }

        /// <summary>
        /// Static, so a submenu opened in one container freezes hover reporting in every container.
        /// </summary>
        private static bool IsMenuOpened { get; set; }

        #endregion

        #region Props

        private TileViewControl TileView { get; }

        private TileViewItemControl TileViewItem { get; set; }

        #endregion

        #region Ctor

        public TileViewItemControl(TileViewControl i_TileViewControl)
        {
            TileView = i_TileViewControl;

            // TileViewItem is this same instance.
            TileViewItem = this;
            TileViewItem.MouseEnter += TheItem_MouseEnter;
            TileViewItem.MouseLeave += TheItem_MouseLeave;
            TileViewItem.MouseDoubleClick += TheItem_DoubleClick;
            IsSelected = false;
        }

        #endregion

        #region Override Methods

        #endregion

        #region Event Handlers

        private void TheItem_DoubleClick(object i_Sender, MouseButtonEventArgs i_E)
        {
            // A double-click is reported only when the item's data context is a TreeNode. After
            // the owner is notified, the item is deselected.
            if (!(TileViewItem.DataContext is TreeNode))
                return;

            TileView.FireOnDoubleClickEvent(TileViewItem);
            TileViewItem.IsSelected = false;
        }

        private void TheItem_MouseLeave(object i_Sender, MouseEventArgs i_EventArgs)
        {
            if (IsMenuOpened)
                return;

            // While anything is selected, hover is not reported, so MouseOverItem keeps its last
            // value.
            if (TileView.SelectedItems.Count != 0)
                return;

            // Reports the leave only if this container had reported hover and the pointer is no
            // longer over it.
            if (IsMouseOverState && !IsMouseOver)
            {
                IsMouseOverState = false;
                TileView.FireOnMouseOverEvent(null);
                RemoveMenuHandlers();
            }
        }

        private void TheItem_MouseEnter(object i_Sender, MouseEventArgs i_EventArgs)
        {
            if (IsMenuOpened)
                return;

            if (TileView.SelectedItems.Count != 0)
                return;

            if (!IsMouseOverState && IsMouseOver)
            {
                IsMouseOverState = true;
                TileView.FireOnMouseOverEvent(TileViewItem);
                AddMenuHandlers();
            }
        }

        private void AddMenuHandlers()
        {
            // Only the direct Items of each Menu are hooked. MenuItems nested inside submenus are
            // not.
            var menus = WpfTreeHelper.FindVisualChildren<Menu>(TileViewItem);
            if (!menus.Any()) return;

            foreach (Menu menu in menus)
            {
                foreach (var item in menu.Items)
                {
                    if (item is MenuItem mi)
                    {
                        mi.SubmenuOpened += SubMenuItemOpened;
                        mi.SubmenuClosed += SubMenuItemClosed;
                    }
                }
            }
        }

        private void RemoveMenuHandlers()
        {
            // Searches the same visual tree as AddMenuHandlers, so the same handlers are removed.
            var menus = WpfTreeHelper.FindVisualChildren<Menu>(TileViewItem);
            if (!menus.Any()) return;

            foreach (Menu menu in menus)
            {
                foreach (var item in menu.Items)
                {
                    if (item is MenuItem mi)
                    {
                        mi.SubmenuOpened -= SubMenuItemOpened;
                        mi.SubmenuClosed -= SubMenuItemClosed;
                    }
                }
            }
        }

        private void SubMenuItemOpened(object i_Sender, System.Windows.RoutedEventArgs i_E)
        {
            IsMenuOpened = true;
        }

        private void SubMenuItemClosed(object i_Sender, System.Windows.RoutedEventArgs i_E)
        {
            IsMenuOpened = false;
        }
        #endregion
    }
}
