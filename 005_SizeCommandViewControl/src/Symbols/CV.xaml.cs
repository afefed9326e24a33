using System.Windows;
using System.Windows.Controls;


namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for CV.xaml
    /// </summary>
    public partial class CV : UserControl
    {
        /// <summary>
        /// Builds the CV symbol from its XAML.
        /// </summary>
        public CV()
        {
            InitializeComponent();
        }
    }
}
