/*
 * Keeps a TileViewControl's multi-selection and a bindable SelectedItems list in step in both
 * directions. When the bound list changes, SelectItems clears the control's selection and copies
 * the list into it. When the user changes the selection, or focus moves to a different control, a
 * new List of the current selection is written back. The _modelHandled and _viewHandled flags stop
 * each direction from echoing into the other while a copy is running. CurrentObject is static, so
 * every instance shares it.
 */
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;
using CyteTix.Views.HomeElementContentBrowserView.Controls;

namespace CyteTix.Views.HomeElementContentBrowserView.Behaviors
{
    public class MultiSelectBehavior : Behavior<TileViewControl>
    {
        #region Data Members

        /// <summary>
        /// Binds two-way by default, so the new lists assigned from the view flow back to the bound
        /// source.
        /// </summary>
        public static readonly DependencyProperty SelectedItemsProperty =
            DependencyProperty.Register("SelectedItems", typeof(IList), typeof(MultiSelectBehavior),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                    OnSelectedItemsChanged));

        private readonly object _selectedItemsLock = new object();

        private bool _viewHandled;
        private bool _modelHandled;
        #endregion

        #region Props

        /// <summary>
        /// Holds the hash code of the control that last received focus. Because it is static, every
        /// MultiSelectBehavior shares it.
        /// </summary>
        private static int CurrentObject {get; set; }

        public IList SelectedItems
        {
            get { return (IList)GetValue(SelectedItemsProperty); }
            set { SetValue(SelectedItemsProperty, value); }
        }
        #endregion

        #region Ctor

        #endregion
        
        #region Private Methods

        private static void OnSelectedItemsChanged(DependencyObject i_Sender, DependencyPropertyChangedEventArgs i_Args)
        {
            if (!(i_Sender is MultiSelectBehavior behavior)) return;

            lock (behavior._selectedItemsLock)
            {
                // Returns if a model-driven copy is already running, which blocks re-entry.
                if (behavior._modelHandled) return;

                if (behavior.AssociatedObject == null)
                    return;

                behavior._modelHandled = true;
                behavior.SelectItems();
                behavior._modelHandled = false;
            }
        }

        private void SelectItems()
        {
            // Clearing and adding items raises SelectionChanged on the control. With this flag
            // set, OnListBoxSelectionChanged returns early instead of writing a half-built list
            // back to SelectedItems.
            _viewHandled = true;

            AssociatedObject.SelectedItems.Clear();

            if (SelectedItems != null)
            {
                foreach (var item in SelectedItems)
                    AssociatedObject.SelectedItems.Add(item);
            }

            _viewHandled = false;
        }

        private void OnListBoxSelectionChanged(object i_Sender, SelectionChangedEventArgs i_Args)
        {
            if (_viewHandled)
                return;

            // Selection changes are ignored while the control has no items source.
            if (AssociatedObject.Items.SourceCollection == null)
                return;
            // Assigns a new list rather than changing the bound one, so OnSelectedItemsChanged
            // fires. That callback then copies the same items back into the control, with
            // _viewHandled set during the copy.
            SelectedItems = AssociatedObject.SelectedItems.Cast<object>().ToList();
        }

        private void OnListBoxItemsChanged(object i_Sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs i_Args)
        {
            if (_viewHandled)
                return;

            if (AssociatedObject.Items.SourceCollection == null)
                return;

            // When the control's items change, the bound list is applied to the control's
            // selection again.
            SelectItems();
        }

        #endregion

        #region Override methods

        protected override void OnAttached()
        {
            base.OnAttached();

            AssociatedObject.SelectionChanged += OnListBoxSelectionChanged;
            AssociatedObject.GotFocus += AssociatedObject_GotFocus;
            ((System.Collections.Specialized.INotifyCollectionChanged)AssociatedObject.Items).CollectionChanged += OnListBoxItemsChanged;

            // Copies the bound list into the control once at attach, with _modelHandled set just
            // as OnSelectedItemsChanged sets it.
            _modelHandled = true;
            SelectItems();
            _modelHandled = false;
        }

        private void AssociatedObject_GotFocus(object i_Sender, RoutedEventArgs i_EventArgs)
        {
            // Only the first GotFocus after focus reaches a different control publishes the
            // selection. Repeated focus on the same control does nothing.
            if (CurrentObject != AssociatedObject.GetHashCode())
            {
                CurrentObject = AssociatedObject.GetHashCode();
                if (AssociatedObject?.Items.SourceCollection == null)
                    return;
                SelectedItems = AssociatedObject.SelectedItems.Cast<object>().ToList();
            }
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();

            if (AssociatedObject == null)
                return;

            AssociatedObject.SelectionChanged -= OnListBoxSelectionChanged;
            AssociatedObject.GotFocus -= AssociatedObject_GotFocus;
            ((System.Collections.Specialized.INotifyCollectionChanged)AssociatedObject.Items).CollectionChanged -= OnListBoxItemsChanged;
        }

        #endregion
    }
}
