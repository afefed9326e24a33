/*
 * Turns TreeView selection changes into calls on bound properties. On each SelectedItemChanged,
 * the bound SelectedFeatureChanged callback receives the old and new selections as
 * FeatureTreeItem. When Features is bound, the old item's SelectedIndex is then cleared and the
 * new item's SelectedIndex is set to the number of IsSelected items across the whole Features
 * tree. The handler is attached in OnAttached and removed in OnDetaching, so the behavior does
 * nothing until the TreeView attaches it.
 */
using DimensionSharedViews.Models;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;

namespace DimensionSharedViews.Behaviors
{
    public class BindableSelectedItemBehavior : Behavior<TreeView>
    {
        /// <summary>
        /// Callback invoked with (old, new) selection on every change; the default of null means no
        /// callback runs.
        /// </summary>
        public static readonly DependencyProperty SelectedFeatureChangedProperty =
           DependencyProperty.Register("SelectedFeatureChanged"
           , typeof(System.Action<FeatureTreeItem, FeatureTreeItem>)
           , typeof(BindableSelectedItemBehavior)
           , new PropertyMetadata(null));

        /// <summary>
        /// Root collection whose whole tree is walked to compute SelectedIndex; while it is null,
        /// SelectedIndex is never touched.
        /// </summary>
        public static readonly DependencyProperty FeaturesProperty =
                DependencyProperty.Register("Features"
                , typeof(ObservableCollection<FeatureTreeItem>)
                , typeof(BindableSelectedItemBehavior)
                , new PropertyMetadata(null));

        public System.Action<FeatureTreeItem, FeatureTreeItem> SelectedFeatureChanged
        {
            get { return (System.Action<FeatureTreeItem, FeatureTreeItem>)GetValue(SelectedFeatureChangedProperty); }
            set { SetValue(SelectedFeatureChangedProperty, value); }
        }

        public ObservableCollection<FeatureTreeItem> Features
        {
            get { return (ObservableCollection<FeatureTreeItem>)GetValue(FeaturesProperty); }
            set { SetValue(FeaturesProperty, value); }
        }

        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.SelectedItemChanged += OnTreeViewSelectedItemChanged;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            if (AssociatedObject != null)
            {
                AssociatedObject.SelectedItemChanged -= OnTreeViewSelectedItemChanged;
            }
        }

        private void OnTreeViewSelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            // Either value becomes null when the tree's item is not a FeatureTreeItem, for example
            // on the first selection, when there is no old item.
            FeatureTreeItem oldFeatureTreeItem = e.OldValue as FeatureTreeItem;
            FeatureTreeItem newFeatureTreeItem = e.NewValue as FeatureTreeItem;

            // The callback runs before the SelectedIndex updates, so it still sees the previous
            // SelectedIndex values.
            if (SelectedFeatureChanged != null)
            {
                SelectedFeatureChanged(oldFeatureTreeItem, newFeatureTreeItem);
            }

            if (this.Features != null)
            {
                if (oldFeatureTreeItem != null)
                {
                    oldFeatureTreeItem.SelectedIndex = null;
                }

                if (newFeatureTreeItem != null)
                {
                    // Example: with roots A and B, where a grandchild of A and B itself have
                    // IsSelected true, the count is 1 + 1 = 2.
                    newFeatureTreeItem.SelectedIndex = this.GetSelectedItemNumber();
                }
            }
        }

        /// <summary>
        /// Sums the recursive count over every root item; an empty Features collection gives 0.
        /// </summary>
        private int GetSelectedItemNumber()
        {
            int selectedItemNumber = 0;

            foreach (FeatureTreeItem item in Features)
            {
                selectedItemNumber = selectedItemNumber + GetSelectedItemNumber(item);
            }

            return selectedItemNumber;
        }

        /// <summary>
        /// Counts this item if selected and every selected item in its subtree, at any depth.
        /// </summary>
        private int GetSelectedItemNumber(FeatureTreeItem i_FeatureTreeItem)
        {
            int selectedItemNumber = 0;

            if (i_FeatureTreeItem.IsSelected)
            {
                selectedItemNumber = selectedItemNumber + 1;
            }

            // A null Children collection is treated as a leaf rather than an error.
            if (i_FeatureTreeItem.Children != null)
            {
                foreach (FeatureTreeItem item in i_FeatureTreeItem.Children)
                {
                    selectedItemNumber = selectedItemNumber + this.GetSelectedItemNumber(item);
                }
            }

            return selectedItemNumber;
        }
    }
}
