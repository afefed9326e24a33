using System.Windows;
using System.Windows.Controls;


namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for CC.xaml
    /// </summary>
    public partial class CC : UserControl
    {
        /// <summary>
        /// Builds the CC symbol from its XAML.
        /// </summary>
        public CC()
        {
            InitializeComponent();
        }
    }
}
