/*
 * A ListBox whose items are shown in TileViewItemControl containers and whose ItemsSource is
 * picked from two bindable sources. A change to SortedItemsSource, UnsortedItemsSource or
 * UseSortedSource reruns UpdateItemsSource. That method assigns the sorted source when
 * UseSortedSource is true and the unsorted one otherwise. Each container is created with a
 * reference to this control and reports hover and double-click through FireOnMouseOverEvent and
 * FireOnDoubleClickEvent. The constructor subscribes to those events, so MouseOverItem and
 * MouseDoubleClickItem hold the data context of the item involved.
 */
using System.Windows;
using System.Windows.Controls;

namespace CyteTix.Views.HomeElementContentBrowserView.Controls
{
    public class TileViewControl : ListBox, ITileViewControlEvents
    {
        #region Data Members

        /// <summary>
        /// Both source properties share the UpdateItemsSource callback, so a change to either one
        /// selects ItemsSource again.
        /// </summary>
        public static readonly DependencyProperty SortedItemsSourceProperty = DependencyProperty.Register("SortedItemsSource",
            typeof(System.Collections.IEnumerable), typeof(TileViewControl), new UIPropertyMetadata(
                UpdateItemsSource));

        public static readonly DependencyProperty UnsortedItemsSourceProperty = DependencyProperty.Register("UnsortedItemsSource",
            typeof(System.Collections.IEnumerable), typeof(TileViewControl), new UIPropertyMetadata(
                UpdateItemsSource));

        /// <summary>
        /// Starts as null. It takes the hovered item's DataContext and returns to null when the
        /// hover ends.
        /// </summary>
        public static readonly DependencyProperty MouseOverItemProperty = DependencyProperty.Register(
            "MouseOverItem", typeof(object), typeof(TileViewControl), new PropertyMetadata(null));

        public static readonly DependencyProperty MouseDoubleClickItemProperty = DependencyProperty.Register(
            "MouseDoubleClickItem", typeof(object), typeof(TileViewControl), new PropertyMetadata(null));
        #endregion

        #region Props

        public System.Collections.IEnumerable SortedItemsSource
        {
            get { return (System.Collections.IEnumerable) GetValue(SortedItemsSourceProperty); }
            set { SetValue(SortedItemsSourceProperty, value); }
        }

        public System.Collections.IEnumerable UnsortedItemsSource
        {
            get { return (System.Collections.IEnumerable) GetValue(UnsortedItemsSourceProperty); }
            set { SetValue(UnsortedItemsSourceProperty, value); }
        }

        /// <summary>
        /// Has no explicit default, so it starts false and UnsortedItemsSource is used until this
        /// is set.
        /// </summary>
        public static readonly DependencyProperty UseSortedSourceProperty = DependencyProperty.Register("UseSortedSource",
            typeof(bool), typeof(TileViewControl), new UIPropertyMetadata(
                UpdateItemsSource));

        public bool UseSortedSource
        {
            get { return (bool) GetValue(UseSortedSourceProperty); }
            set { SetValue(UseSortedSourceProperty, value); }
        }


        public object MouseOverItem
        {
            get { return GetValue(MouseOverItemProperty); }
            set { SetValue(MouseOverItemProperty, value); }
        }

        public object MouseDoubleClickItem
        {
            get { return GetValue(MouseDoubleClickItemProperty); }
            set { SetValue(MouseDoubleClickItemProperty, value); }
        }

        #endregion

        #region Ctor

        public TileViewControl()
        {
            OnMouseOverEvent += TileViewControl_OnMouseOverEvent;
            OnMouseDoubleClickEvent += TileViewControl_OnMouseDoubleClickEvent;
        }
        #endregion

        #region Private Methods

        private static void UpdateItemsSource(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
        {
            if (i_D is TileViewControl thatControl)
            {
                // Example: with UseSortedSource false, a new SortedItemsSource still runs this
                // callback, but UnsortedItemsSource is assigned again, so ItemsSource stays on the
                // unsorted list.
                thatControl.ItemsSource = thatControl.UseSortedSource ? thatControl.SortedItemsSource : thatControl.UnsortedItemsSource;
            }
        }
        private void TileViewControl_OnMouseDoubleClickEvent(object i_Sender, TileViewItemControl i_E)
        {
            // A null container gives null, which clears the property.
            MouseDoubleClickItem = i_E?.DataContext;
        }

        private void TileViewControl_OnMouseOverEvent(object i_Sender, TileViewItemControl i_E)
        {
            // TileViewItemControl passes null when the pointer leaves, which clears MouseOverItem.
            MouseOverItem = i_E?.DataContext;
        }

        #endregion

        #region Override Methods

        /// <summary>
        /// An item that is already a TileViewItemControl is used as its own container. Any other
        /// item gets a container from GetContainerForItemOverride.
        /// </summary>
        protected override bool IsItemItsOwnContainerOverride(object i_Item)
        {
            return i_Item is TileViewItemControl;
        }

        protected override DependencyObject GetContainerForItemOverride()
        {
            // Passing this control lets the container call back into the Fire methods.
            var viewItem = new TileViewItemControl(this);
            return viewItem;
        }
        #endregion

        #region Implementation of ITileViewControlEvents

        public event MouseOverEvent OnMouseOverEvent;
        public event MouseDoubleClickEvent OnMouseDoubleClickEvent;

        /// <summary>
        /// Does nothing when no handler is subscribed.
        /// </summary>
        public void FireOnMouseOverEvent(TileViewItemControl i_TviItemControl)
        {
            OnMouseOverEvent?.Invoke(this, i_TviItemControl);
        }

        public void FireOnDoubleClickEvent(TileViewItemControl i_TileViewItem)
        {
            OnMouseDoubleClickEvent?.Invoke(this, i_TileViewItem);
        }
        #endregion
    }
}
