/*
 * Draggable label window for the selection-mode view model: dragging it stores the dropped
 * position in the model, and a button click opens that button's context menu beneath it.
 */
using PcDmisViewModels;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Controls.Primitives;

namespace PcDmisViews.Views
{
  /// <summary>
  /// Interaction logic for MSESelectionModeLabelView.xaml
  /// </summary>
  public partial class MSESelectionModeLabelView : Window
  {
    public MSESelectionModeLabelView()
    {
      InitializeComponent();
    }

    public MSESelectionModeLabelView(MSESelectionModeLabelViewModel viewModel)
    {
      this.DataContext = viewModel;
      InitializeComponent();
    }

    protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
    {
      base.OnMouseLeftButtonDown(e);
      // DragMove blocks until the button is released, so Top and Left are read at the drop point
      // and truncated to ints.
      this.DragMove();
      MSESelectionModeLabelViewModel viewModel = this.DataContext as MSESelectionModeLabelViewModel;
      if (viewModel != null)
      {
        viewModel.MasterTopPosition = (int)this.Top;
        viewModel.MasterLeftPosition = (int)this.Left;
      }
    }

    private void button1_Click(object sender, RoutedEventArgs e)
    {
      // Does nothing when the sender is not a button or has no context menu.
      Button button = sender as Button; if (button?.ContextMenu != null)
      {
        button.ContextMenu.IsEnabled = true;
        button.ContextMenu.PlacementTarget = button;
        button.ContextMenu.Placement = PlacementMode.Bottom;
        button.ContextMenu.IsOpen = true;
      }
    }
  }
}
