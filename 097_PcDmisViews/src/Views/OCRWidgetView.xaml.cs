/*
 * Borderless-style OCR widget window that moves when dragged with the left button and opens a
 * button's context menu below that button on click.
 */
using PcDmisViewModels;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for OCRWidgetView.xaml
    /// </summary>
    public partial class OCRWidgetView : Window
    {
        public OCRWidgetView()
        {
            InitializeComponent();
        }

        public OCRWidgetView(OCRWidgetViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
        }

        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonDown(e);
            // DragMove returns only when the button is released, so Top and Left below are the
            // position the window was dropped at.
            DragMove();
            // The position is stored only when the DataContext is an
            // MSESelectionModeLabelViewModel; the cast truncates, so a Top of 120.7 is stored as
            // 120.
            if (DataContext is MSESelectionModeLabelViewModel currentContext)
            {
                currentContext.MasterTopPosition = (int)Top;
                currentContext.MasterLeftPosition = (int)Left;
            }
        }

        private void button1_Click(object sender, RoutedEventArgs e)
        {
            if (!(sender is Button button) || button.ContextMenu == null)
            {
                return;
            }

            button.ContextMenu.IsEnabled = true;
            // With the button as placement target, the menu opens directly under the button rather
            // than at the mouse.
            button.ContextMenu.PlacementTarget = button;
            button.ContextMenu.Placement = System.Windows.Controls.Primitives.PlacementMode.Bottom;
            button.ContextMenu.IsOpen = true;
        }
    }
}
