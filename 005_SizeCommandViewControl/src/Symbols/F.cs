using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for F.xaml
    /// </summary>
    public partial class F : UserControl
    {
        /// <summary>
        /// InitializeComponent loads F.xaml; until it runs, the named textBlock field is null.
        /// </summary>
        public F()
        {
            InitializeComponent();

        }
    }
}
