/*
 * A WPF window loaded from its markup, optionally bound to a thickness gage view model.
 */
using System.Windows;

using PcDmisViewModels.ManagedThicknessGage;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for ThicknessGageView.xaml
    /// </summary>
    public partial class ThicknessGageView : Window
    {
        public ThicknessGageView()
        {
            InitializeComponent();
        }

        public ThicknessGageView(ThicknessGageViewModel viewModel) {
            // The view model is attached before the markup is loaded, so inherited bindings find
            // it immediately.
            this.DataContext = viewModel;
            InitializeComponent();
        }
    }
}
