/*
 * Code-behind for the temperature compensation origin view, optionally binding a
 * TemperatureCompensationOriginViewModel as DataContext before the XAML is loaded.
 */
using System.Windows;
using PcDmisViewModels;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for TemperatureCompensationOrigin.xaml
    /// </summary>
    public partial class TemperatureCompensationOriginView
    {
        public TemperatureCompensationOriginView()
        {
            InitializeComponent();
        }

        public TemperatureCompensationOriginView(TemperatureCompensationOriginViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }
    }
}
