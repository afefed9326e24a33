using System.Windows.Controls;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for OVCReportControls.xaml
    /// </summary>
    public partial class OVCReportControls : UserControl
    {
        /// <summary>
        /// Holds no logic; everything is in the XAML.
        /// </summary>
        public OVCReportControls()
        {
            InitializeComponent();
        }
    }
}
