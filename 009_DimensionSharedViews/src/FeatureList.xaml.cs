/*
 * Defines a user control that shows a list of feature tree items, with every setting held in a
 * dependency property so it can be bound or styled from XAML. The class itself adds no behaviour
 * beyond InitializeComponent.
 */
using DimensionSharedViews.Models;
using System;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews
{
    /// <summary>
    /// FeatureList.xaml 的互動邏輯
    /// </summary>
    public partial class FeatureList : UserControl
    {
        /// <summary>
        /// Defaults to null, so the control starts with no collection until one is bound. Because
        /// the collection is an ObservableCollection, items added or removed later raise change
        /// notices.
        /// </summary>
        public static readonly DependencyProperty FeaturesProperty =

            DependencyProperty.Register("Features", typeof(ObservableCollection<FeatureTreeItem>), typeof(FeatureList),

                new PropertyMetadata(null));

        /// <summary>
        /// Holds a callback that takes two FeatureTreeItem arguments. It defaults to null, so any
        /// caller must check for null before invoking it.
        /// </summary>
        public static readonly DependencyProperty SelectedFeatureChangedProperty =

            DependencyProperty.Register("SelectedFeatureChanged", typeof(Action<FeatureTreeItem, FeatureTreeItem>), typeof(FeatureList),

                new PropertyMetadata(null));

        /// <summary>
        /// Defaults to the text "FeatureList" when no title is supplied.
        /// </summary>
        public static readonly DependencyProperty TitleProperty =

            DependencyProperty.Register("Title", typeof(string), typeof(FeatureList),

                new PropertyMetadata("FeatureList"));

        public static readonly DependencyProperty SearchIDProperty =

            DependencyProperty.Register("SearchID", typeof(string), typeof(FeatureList),

                new PropertyMetadata(null));

        /// <summary>
        /// Defaults to 0, the first position in the list.
        /// </summary>
        public static readonly DependencyProperty SelectedIndexProperty =

            DependencyProperty.Register("SelectedIndex", typeof(int), typeof(FeatureList),

                new PropertyMetadata(0));

        public FeatureList()
        {
            InitializeComponent();
        }

        public ObservableCollection<FeatureTreeItem> Features
        {
            get { return (ObservableCollection<FeatureTreeItem>)GetValue(FeaturesProperty); }
            set { SetValue(FeaturesProperty, value); }
        }

        public Action<FeatureTreeItem, FeatureTreeItem> SelectedFeatureChanged

        {
            get { return (Action<FeatureTreeItem, FeatureTreeItem>)GetValue(SelectedFeatureChangedProperty); }
            set { SetValue(SelectedFeatureChangedProperty, value); }
        }

        public string Title

        {
            get { return (string)GetValue(TitleProperty); }
            set { SetValue(TitleProperty, value); }
        }

        public string SearchID

        {
            get { return (string)GetValue(SearchIDProperty); }
            set { SetValue(SearchIDProperty, value); }
        }

        public int SelectedIndex

        {
            get { return (int)GetValue(SelectedIndexProperty); }
            set { SetValue(SelectedIndexProperty, value); }
        }
    }
}
