using System.Windows.Controls;

namespace PcDmisViews
{
    /// <summary>
    /// Defines Constructor and Interface Initialization
    /// </summary>
    public partial class OVCCommentControl : UserControl
    {
        /// <summary>
        /// Defines Constructor and Interface Initialization
        /// </summary>
        public OVCCommentControl()
        {
            // Loads the XAML that defines this control's content.
            InitializeComponent();
        }
    }
}
