using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for GN.xaml
    /// </summary>
    public partial class GN : UserControl
    {
        /// <summary>
        /// InitializeComponent loads GN.xaml; its markup declares no child content.
        /// </summary>
        public GN()
        {
            InitializeComponent();
        }
    }
}
