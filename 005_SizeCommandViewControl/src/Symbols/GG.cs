using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Symbols
{
    /// <summary>
    /// Interaction logic for GG.xaml
    /// </summary>
    public partial class GG : UserControl
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="GG" /> class.
        /// </summary>
        public GG()
        {
            // InitializeComponent loads GG.xaml, which declares no content, so the control draws
            // nothing itself.
            InitializeComponent();
        }
    }
}
