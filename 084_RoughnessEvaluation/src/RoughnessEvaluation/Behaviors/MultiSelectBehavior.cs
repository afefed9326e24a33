using System.Collections;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interactivity;// for behavior class

namespace RoughnessEvaluation.Behaviors
{

    /// <summary>
    /// Exposes a DataGrid's multi-row selection as a bindable list, since the grid's own
    /// SelectedItems cannot be bound.
    /// </summary>
    public class MultiSelectBehavior : Behavior<DataGrid>
    {
        /// <summary>
        /// The selected items property
        /// </summary>
        public static DependencyProperty SelectedItemsProperty =
            DependencyProperty.Register("SelectedItems", typeof(IList), typeof(MultiSelectBehavior), new FrameworkPropertyMetadata(null));

        /// <summary>
        /// Gets or sets the selected items.
        /// </summary>
        /// <value>
        /// The selected items.
        /// </value>
        public IList SelectedItems
        {
            get { return (IList)GetValue(SelectedItemsProperty); }
            set { SetValue(SelectedItemsProperty, value); }
        }

        /// <summary>
        /// Called after the behavior is attached to an AssociatedObject.
        /// </summary>
        /// <remarks>
        /// Override this to hook up functionality to the AssociatedObject.
        /// </remarks>
        protected override void OnAttached()
        {
            base.OnAttached();
            this.AssociatedObject.SelectionChanged += this.OnSelectionChanged;
        }

        /// <summary>
        /// Called when the behavior is detaching from its AssociatedObject, but before it has actually occurred.
        /// </summary>
        /// <remarks>
        /// Override this to unhook functionality from the AssociatedObject.
        /// </remarks>
        protected override void OnDetaching()
        {
            base.OnDetaching();
            // Unhooked on detach so the grid's event no longer holds a reference to this behavior.
            this.AssociatedObject.SelectionChanged -= this.OnSelectionChanged;
        }
        /// <summary>
        /// Called when [selection changed].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="SelectionChangedEventArgs"/> instance containing the event data.</param>
        private void OnSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // With no source collection there is nothing to mirror, and the last list stays as it
            // was.
            if (this.AssociatedObject.Items.SourceCollection == null)
            {
                return;
            }
            // A fresh list is built on every change, so bindings see a new reference each time. It
            // is a snapshot, and changing it does not change the grid's selection.
            this.SelectedItems = this.AssociatedObject.SelectedItems.Cast<object>().ToList();
        }
    }
}
