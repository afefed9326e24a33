using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for SN.xaml
    /// </summary>
    public partial class SN : UserControl
    {
        /// <summary>
        /// InitializeComponent loads SN.xaml; its markup declares no child content.
        /// </summary>
        public SN()
        {
            InitializeComponent();
        }
    }
}
