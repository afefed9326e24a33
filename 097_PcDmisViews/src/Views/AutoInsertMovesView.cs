/*
 * Window that shows the auto-insert-moves view model through data binding and closes itself when
 * Escape is pressed.
 */
using PcDmisViewModels;
using System.Windows;
using System.Windows.Input;

namespace PcDmisViews.Views {
  /// <summary>
  /// Interaction logic for AutoInsertMovesView.xaml
  /// </summary>
  public partial class AutoInsertMovesView : Window {

    public AutoInsertMovesView() {
      InitializeComponent();
    }

    public AutoInsertMovesView(AutoInsertMovesViewModel viewModel) {
      this.DataContext = viewModel;
      InitializeComponent();
      // Only this constructor wires the Escape handler; the parameterless one leaves the window
      // without it.
      this.KeyDown += source_KeyDown;
    }

    void source_KeyDown(object sender, KeyEventArgs e) {
      if (e.Key == Key.Escape) {
        this.Close();
      }
    }
  }
}
