/*
 * Window bound to the ReadTemperatureViewModel given to its constructor. The parameterless form
 * builds the same XAML with no DataContext.
 */
using System.Windows;
using PcDmisViewModels;
using Microsoft.Practices.Unity;
using System.Windows.Controls;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for ReadTemperatureView.xaml
    /// </summary>
    public partial class ReadTemperatureView : Window
    {
        public ReadTemperatureView()
        {
            InitializeComponent();
        }
        public ReadTemperatureView(ReadTemperatureViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }
    }
}
