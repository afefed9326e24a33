using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for SX.xaml
    /// </summary>
    public partial class SX : UserControl
    {
        /// <summary>
        /// InitializeComponent loads SX.xaml; its markup declares no child content.
        /// </summary>
        public SX()
        {
            InitializeComponent();
        }
    }
}
