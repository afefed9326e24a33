/*
 * Exports the shopping cart to a PDF file chosen by the user. The request button asks for a path,
 * creates a PdfPrinter for it and then runs the paginator. The paginator refills the view model's
 * PrintViewCartItems with one chunk of CartItems at a time and calls Print after each refill. The
 * printer field is the state the two share, so pagination depends on the button handler having set
 * it first. Changing the country selection asks the view model to update its cart items.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;

using System.Windows;
using System.Windows.Controls;
using PcDmisViewModels.ShoppingCart;
using PcDmisViews.Services;

using WFFolderBrowserDialog = System.Windows.Forms.FolderBrowserDialog;
using WFMessageBox = System.Windows.Forms.MessageBox;
using System.Printing;
using System.Windows.Automation;
using System.Windows.Xps.Packaging;
using PcDmisShared.Properties;
using System.Windows.Forms;
using MessageBox = System.Windows.MessageBox;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for ShoppingCartView.xaml
    /// </summary>
    public partial class ShoppingCartView : Window
    {
        /// <summary>
        /// Created anew on each successful request click and read by PrintViewCartToPdf; it stays
        /// null until then.
        /// </summary>
        private PdfPrinter printer;

        public ShoppingCartView() 
        {
            this.InitializeComponent();
        }

        public ShoppingCartView(ShoppingCartViewModel viewModel)
        {
            this.DataContext = viewModel;            
            this.InitializeComponent();
        }

        /// <summary>
        /// The first page holds up to 12 items, each middle page exactly 20 and a last page the
        /// remainder. With 45 items the chunks are 0–11, 12–31 and 32–44. With 32 items the loop
        /// already takes 12–31, so no last page is printed.
        /// </summary>
        private void PrintViewCartToPdf()
        {
            var viewModel = (this.DataContext as ShoppingCartViewModel);
            // Returns without printing when the window was built without a ShoppingCartViewModel.
            if (viewModel is null) { return; }
            var printView = new ShoppingCartPrintView(viewModel);          
            printer.SetView(printView);
     
            // List will fit one page
            if( viewModel.CartItems.Count <= 12)
            {
                viewModel.PrintViewCartItems.Clear();
                foreach (var item in viewModel.CartItems)
                {
                    viewModel.PrintViewCartItems.Add(item);
                }

                printer.SetViewSize(740, 1000);
                printer.SetViewStartPoint(20, 20);
                printer.Print();
                    
                return;
            }

            // For longer ShoppingCart list we have to split it to several pages
            // First page
            viewModel.PrintViewCartItems.Clear();
            for (var i = 0; i < 12; i++)
            {
                viewModel.PrintViewCartItems.Add(viewModel.CartItems[i]); 
            }

            printer.SetViewSize(740, 1000);
            printer.SetViewStartPoint(20, 20);
            printer.Print();

            // Pages after the first are printed with the requester grid, header and info sections
            // collapsed, and at width 800 instead of 740.
            printView.GridRequester.Visibility = Visibility.Collapsed;
            printView.Header.Visibility = Visibility.Collapsed;
            printView.Info.Visibility = Visibility.Collapsed;

            // Other pages except the last one
            var k = 0;
            // Runs while a full 20-item page still fits. k counts the middle pages printed, so 12
            // + k * 20 is the index of the next unprinted item.
            while (12 + (k + 1) * 20 <= viewModel.CartItems.Count)
            {
                viewModel.PrintViewCartItems.Clear();
                var i1 = 12 + k * 20;
                for (var i = i1; i < i1 + 20; i++)
                {
                    viewModel.PrintViewCartItems.Add(viewModel.CartItems[i]);
                }

                printer.SetViewSize(800, 1000);
                printer.SetViewStartPoint(20, 20);
                printer.Print();
                k += 1;
            }

            // The last page
            if (12 + k * 20 < viewModel.CartItems.Count)
            {
                // Reached only when items remain after the last full page; this range runs to the
                // end of CartItems.
                viewModel.PrintViewCartItems.Clear();
                for (var i = 12 + k * 20; i < viewModel.CartItems.Count; i++)
                {
                    viewModel.PrintViewCartItems.Add(viewModel.CartItems[i]);
                }
                printer.SetViewSize(800, 1000);
                printer.Print();
            }
        }

        
        private void RequestButton_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                var filename = "";
                System.Windows.Forms.SaveFileDialog savedialog = new System.Windows.Forms.SaveFileDialog
                {
                    FileName = PcDmisShared.Properties.Resources.CartViewPrintTitle + ".pdf",
                    Filter = PcDmisShared.Properties.Resources.PdfFileType + " (*.pdf)|*.pdf",
                    FilterIndex = 2,
                    RestoreDirectory = true,
                    AddExtension = true
                };
                if (savedialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    filename = savedialog.FileName;
                }
                // A cancelled dialog leaves filename empty, so no printer is created and nothing
                // is printed.
                if (String.IsNullOrEmpty(filename))
                {
                    return;
                }
                printer = new PdfPrinter();
                printer.SetFileFullName(filename);

                // To avoid double capturing in case like "name_1.pdf"
                if(File.Exists(filename)) { File.Delete(filename); }
                
                PrintViewCartToPdf();
            }
            catch (Exception exc)
            {
                // Any exception from the dialog, the file deletion or printing is shown in a
                // message box titled PC-DMIS instead of propagating.
                System.Windows.MessageBox.Show(exc.Message, "PC-DMIS");
            }

        }

        private void ComboBoxCountry_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            var viewModel = this.DataContext as ShoppingCartViewModel;
            // The null-conditional call does nothing when the window has no ShoppingCartViewModel.
            viewModel?.updateCartItems();
        }
    }
}
