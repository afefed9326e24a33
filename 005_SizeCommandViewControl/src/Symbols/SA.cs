using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for SA.xaml
    /// </summary>
    public partial class SA : UserControl
    {
        /// <summary>
        /// InitializeComponent loads SA.xaml; its markup declares no child content.
        /// </summary>
        public SA()
        {
            InitializeComponent();
        }
    }
}
