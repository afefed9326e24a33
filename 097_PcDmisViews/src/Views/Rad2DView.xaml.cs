/*
 * Presents a Rad2DViewModel in a window that the user moves by pressing the left mouse button. A
 * button's context menu opens below it on an ordinary click.
 */
using System.Windows;
using PcDmisViewModels;
using System.Windows.Input;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for Rad2DView.xaml
    /// </summary>
    public partial class Rad2DView : Window
    {
        public Rad2DView()
        {
            InitializeComponent();
        }
        public Rad2DView(Rad2DViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }

        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonDown(e);
            // Unlike PortableScanningWidgetView, the new position is not written back to the view
            // model after the drag.
            DragMove();
        }

        /// <summary>
        /// Opens the menu on a left click instead of a right click. Nothing happens if the sender
        /// is not a Button or has no ContextMenu.
        /// </summary>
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
