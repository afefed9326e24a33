using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for SM.xaml
    /// </summary>
    public partial class SM : UserControl
    {
        /// <summary>
        /// InitializeComponent loads SM.xaml; its markup declares no child content.
        /// </summary>
        public SM()
        {
            InitializeComponent();
        }
    }
}
