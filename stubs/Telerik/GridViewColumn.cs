// Stand-in for Telerik UI for WPF's grid columns (GridViewColumn with a header and a cell template, GridViewDataColumn
// bound to one member of the row's item).
using System.Windows;
using System.Windows.Data;

namespace Telerik.Windows.Controls
{
    public class GridViewColumn : FrameworkContentElement
    {
        public static readonly DependencyProperty HeaderProperty =
            DependencyProperty.Register(nameof(Header), typeof(object), typeof(GridViewColumn));

        public object Header
        {
            get { return GetValue(HeaderProperty); }
            set { SetValue(HeaderProperty, value); }
        }

        public DataTemplate CellTemplate { get; set; }
    }

    public class GridViewDataColumn : GridViewColumn
    {
        /// <summary>The binding from the row's item to the cell's value.</summary>
        public BindingBase DataMemberBinding { get; set; }
    }
}
