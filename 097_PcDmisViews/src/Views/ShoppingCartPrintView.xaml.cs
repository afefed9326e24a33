/*
 * A Page rather than a Window, bound to a ShoppingCartViewModel. It must be hosted in a Frame or
 * NavigationWindow to appear.
 */
using PcDmisViewModels.ShoppingCart;
using System.Windows;
using System.Windows.Controls;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for ShoppingCartPrintView.xaml
    /// </summary>
    public partial class ShoppingCartPrintView : Page
    {
        public ShoppingCartPrintView()
        {
            InitializeComponent();
        }
        public ShoppingCartPrintView(ShoppingCartViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }
    }
}
