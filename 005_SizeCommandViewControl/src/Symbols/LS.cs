using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for LS.xaml
    /// </summary>
    public partial class LS : UserControl
    {
        /// <summary>
        /// InitializeComponent loads LS.xaml; its markup declares no child content.
        /// </summary>
        public LS()
        {
            InitializeComponent();
        }
    }
}
