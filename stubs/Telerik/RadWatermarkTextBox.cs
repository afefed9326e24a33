// Stand-in for Telerik UI for WPF's RadWatermarkTextBox (the search box inside a RadMultiColumnComboBox): a text box
// with a hint shown while it is empty.
using System.Windows.Controls;

namespace Telerik.Windows.Controls
{
    public class RadWatermarkTextBox : TextBox
    {
        public object WatermarkContent { get; set; }
    }
}
