/*
 * Filters a FeatureTreeItem tree by the text of the attached TextBox. On every text change, each
 * item's IsMatch is recomputed: an item matches when its FeatureID starts with the text, ignoring
 * case, or when any of its children matches.
 */
using DimensionSharedViews.Models;
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;

namespace DimensionSharedViews.Behaviors
{
    public class SearchIDChangedBehavior : Behavior<TextBox>
    {
        public static readonly DependencyProperty FeaturesProperty =
            DependencyProperty.Register("Features", typeof(ObservableCollection<FeatureTreeItem>), typeof(SearchIDChangedBehavior), null);

        public ObservableCollection<FeatureTreeItem> Features
        {
            get => (ObservableCollection<FeatureTreeItem>)GetValue(FeaturesProperty);
            set => SetValue(FeaturesProperty, value);
        }

        protected override void OnAttached()
        {
            base.OnAttached();

            AssociatedObject.TextChanged += AssociatedObject_TextChanged;
        }

        void AssociatedObject_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Empty text matches every item and so clears the filter. Otherwise both sides are
            // lowered, so typing "pl" matches a FeatureID of "PLANE1" but not "XPL".
            UpdateIsMatch(i_Item => string.IsNullOrEmpty(AssociatedObject.Text) || i_Item.FeatureID.ToLower().StartsWith(AssociatedObject.Text.ToLower()));
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            if (AssociatedObject != null)
            {
                AssociatedObject.TextChanged -= AssociatedObject_TextChanged;
            }
        }

        /// <summary>
        /// Public so a caller can apply a different predicate to the same tree; a null Features
        /// collection leaves every flag unchanged.
        /// </summary>
        public void UpdateIsMatch(Func<FeatureTreeItem, bool> i_MatchFunc)
        {
            if (Features == null)
            {
                return;
            }
            foreach (FeatureTreeItem treeViewItem in Features)
            {
                UpdateIsMatch(treeViewItem, i_MatchFunc);
            }
        }

        private void UpdateIsMatch(FeatureTreeItem i_Item, Func<FeatureTreeItem, bool> i_MatchFunc)
        {
            // Children are updated before their parent, so the Any check below reads their new
            // IsMatch values rather than those left from the previous text.
            foreach (FeatureTreeItem child in i_Item.Children)
            {
                UpdateIsMatch(child, i_MatchFunc);
            }

            // A parent stays visible when it matches itself or any direct child does. Deeper
            // matches surface through the child's IsMatch, which already includes its own
            // descendants.
            i_Item.IsMatch = i_Item.Children.Any(i_Child => i_Child.IsMatch) || i_MatchFunc(i_Item);
        }
    }
}
