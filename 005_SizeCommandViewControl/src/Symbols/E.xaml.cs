using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for E.xaml
    /// </summary>
    public partial class E : UserControl
    {
        /// <summary>
        /// Builds the E symbol from its XAML.
        /// </summary>
        public E()
        {
            InitializeComponent();
        }
    }
}
