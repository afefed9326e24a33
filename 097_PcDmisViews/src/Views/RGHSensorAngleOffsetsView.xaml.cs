/*
 * Window whose XAML bindings resolve against the RGHSensorAngleOffsetsViewModel passed in. The
 * parameterless constructor leaves DataContext unset.
 */
using System.Windows;
using System.Windows.Controls;
using PcDmisViewModels.RGHSensorAngleOffsets;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for RGHSensorAngleOffsetsView.xaml
    /// </summary>
    public partial class RGHSensorAngleOffsetsView : Window
    {
        public RGHSensorAngleOffsetsView()
        {
            InitializeComponent();
        }

        public RGHSensorAngleOffsetsView(RGHSensorAngleOffsetsViewModel viewModel)
        {
            // Assigned before InitializeComponent so bindings see it as they are built.
            DataContext = viewModel;
            InitializeComponent();
        }
    }
}
