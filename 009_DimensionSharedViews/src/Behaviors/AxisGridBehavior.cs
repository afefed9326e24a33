/*
 * Subscribes to a DataGrid's CellEditEnding event while attached and unsubscribes on detach. The
 * handler reads the edited cell's data context as an AxisItem.
 */
using DimensionSharedViews.Models;
using System.Windows.Controls;
using System.Windows.Interactivity;

namespace DimensionSharedViews.Behaviors
{
    public class AxisGridBehavior : Behavior<DataGrid>
    {
        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.CellEditEnding += AssociatedObject_CellEditEnding;
        }

        private void AssociatedObject_CellEditEnding(object sender, DataGridCellEditEndingEventArgs i_E)
        {
            // The `as` cast yields null when the row's data context is not an AxisItem.
            AxisItem axisItem = i_E.EditingElement.DataContext as AxisItem;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            // The check skips unsubscribing when no grid is attached.
            if (AssociatedObject != null)
            {
                AssociatedObject.CellEditEnding -= AssociatedObject_CellEditEnding;
            }
        }
    }
}
