using System.Windows;
using System.Windows.Controls;


namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for CA.xaml
    /// </summary>
    public partial class CA : UserControl
    {
        /// <summary>
        /// Builds the CA symbol from its XAML.
        /// </summary>
        public CA()
        {
            InitializeComponent();
        }
    }
}
