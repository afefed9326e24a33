using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for SD.xaml
    /// </summary>
    public partial class SD : UserControl
    {
        /// <summary>
        /// InitializeComponent loads SD.xaml; its markup declares no child content.
        /// </summary>
        public SD()
        {
            InitializeComponent();
        }
    }
}
