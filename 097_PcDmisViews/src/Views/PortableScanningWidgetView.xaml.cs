/*
 * Shows a draggable widget window for a PortableScanningWidgetViewModel. Pressing the left mouse
 * button starts a window drag, and when the drag ends the window's position is copied into the
 * view model. A button click opens that button's context menu directly below it.
 */
using System.Windows;
using PcDmisViewModels;
using System.Windows.Input;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for PortableScanningWidgetView.xaml
    /// </summary>
    public partial class PortableScanningWidgetView : Window
    {
        public PortableScanningWidgetView()
        {
            InitializeComponent();
        }
        public PortableScanningWidgetView(PortableScanningWidgetViewModel viewModel)
        {
            // The DataContext is set before InitializeComponent, so bindings created while the
            // XAML loads already resolve against the view model.
            DataContext = viewModel;
            InitializeComponent();
        }

        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonDown(e);
            // DragMove returns only after the mouse is released, so the Top and Left values read
            // below are where the drag ended.
            DragMove();
            if (this.DataContext is PortableScanningWidgetViewModel vm)
            {
                // The int cast truncates, so a Top of 120.7 is stored as 120.
                vm.MasterTopPosition = (int)this.Top;
                vm.MasterLeftPosition = (int)this.Left;
            }
        }

        private void button1_Click(object sender, RoutedEventArgs e)
        {
            var button = sender as Button;
            if (button?.ContextMenu != null)
            {
                button.ContextMenu.IsEnabled = true;
                button.ContextMenu.PlacementTarget = button;
                button.ContextMenu.Placement = PlacementMode.Bottom;
                button.ContextMenu.IsOpen = true;
            }
        }
    }
}
