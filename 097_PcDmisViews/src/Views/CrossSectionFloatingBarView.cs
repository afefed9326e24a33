/*
 * Draggable floating window for a cross-section bar view model: dragging it records the final
 * position in the model, and a button click opens that button's context menu.
 */
using PcDmisViewModels;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;

namespace PcDmisViews.Views {
  /// <summary>
  /// Interaction logic for CrossSectionFloatingBarView.xaml
  /// </summary>
  public partial class CrossSectionFloatingBarView : Window {
    public CrossSectionFloatingBarView() {
      InitializeComponent();
    }

    public CrossSectionFloatingBarView(CrossSectionFloatingBarViewModel viewModel) {
      this.DataContext = viewModel;
      InitializeComponent();
    }

    protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e) {
      base.OnMouseLeftButtonDown(e);
      // DragMove returns after the mouse is released, so the position copied next is where the
      // window was dropped; the coordinates are truncated to whole pixels.
      this.DragMove();
      CrossSectionFloatingBarViewModel viewModel = this.DataContext as CrossSectionFloatingBarViewModel;
      if (viewModel != null) {
        viewModel.MasterTopPosition = (int)this.Top;
        viewModel.MasterLeftPosition = (int)this.Left;
      }
    }

    private void button1_Click(object sender, RoutedEventArgs e) {
      Button button = sender as Button;
      // Clicks from a sender that is not a button, or from a button with no context menu, do
      // nothing.
      if (button?.ContextMenu != null) {
        button.ContextMenu.IsEnabled = true;
        button.ContextMenu.PlacementTarget = button;
        button.ContextMenu.Placement = PlacementMode.Bottom;
        button.ContextMenu.IsOpen = true;
      }
    }
  }
}
