using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for Between.xaml
    /// </summary>
    public partial class Between : UserControl
    {
        /// <summary>
        /// Builds the Between symbol from its XAML.
        /// </summary>
        public Between()
        {
            InitializeComponent();
        }
    }
}
