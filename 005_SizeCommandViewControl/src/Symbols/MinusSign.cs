using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for MinusSign.xaml
    /// </summary>
    public partial class MinusSign : UserControl
    {
        /// <summary>
        /// InitializeComponent loads MinusSign.xaml; its markup declares no child content.
        /// </summary>
        public MinusSign()
        {
            InitializeComponent();
        }
    }
}
