using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for SR.xaml
    /// </summary>
    public partial class SR : UserControl
    {
        /// <summary>
        /// InitializeComponent loads SR.xaml; its markup declares no child content.
        /// </summary>
        public SR()
        {
            InitializeComponent();
        }
    }
}
