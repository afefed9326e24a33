/*
 * Code-behind for a window without a view model; its constructor only loads the XAML, so
 * everything it shows comes from the markup. SimilarProbeComponentsView's question button opens it
 * modally, with that view as its owner.
 */
using System.Drawing.Imaging;

using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using PcDmisViewModels.ShoppingCart;
using PcDmisViews.Services;

using WFFolderBrowserDialog = System.Windows.Forms.FolderBrowserDialog;
using WFMessageBox = System.Windows.Forms.MessageBox;
using System.Printing;
using System.Windows.Automation;
using System.Windows.Xps.Packaging;
using PcDmisShared.Properties;

using MessageBox = System.Windows.MessageBox;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for SimilarProbeComponentsInfoView.xaml
    /// </summary>
    public partial class SimilarProbeComponentsInfoView : Window
    {     
        public SimilarProbeComponentsInfoView()
        {
            this.InitializeComponent();
         }
    }
}
