using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for PlusSign.xaml
    /// </summary>
    public partial class PlusSign : UserControl
    {
        /// <summary>
        /// InitializeComponent loads PlusSign.xaml; its markup declares no child content.
        /// </summary>
        public PlusSign()
        {
            InitializeComponent();
        }
    }
}
