using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for LP.xaml
    /// </summary>
    public partial class LP : UserControl
    {
        /// <summary>
        /// InitializeComponent loads LP.xaml; its markup declares no child content.
        /// </summary>
        public LP()
        {
            InitializeComponent();
        }
    }
}
