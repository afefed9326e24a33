using System.Windows.Controls;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for OVCWDIControl.xaml
    /// </summary>
    public partial class OVCWDIControl : UserControl
    {
        /// <summary>
        /// Holds no logic; everything is in the XAML.
        /// </summary>
        public OVCWDIControl()
        {
            InitializeComponent();
        }
    }
}
