using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for GX.xaml
    /// </summary>
    public partial class GX : UserControl
    {
        /// <summary>
        /// InitializeComponent loads GX.xaml; its markup declares no child content.
        /// </summary>
        public GX()
        {
            InitializeComponent();
        }
    }
}
