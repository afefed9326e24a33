/*
 * Window bound to an auto-wrist view model that calls the model's onWindowLoaded once the Loaded
 * event fires.
 */
using PcDmisViewModels;
using System.Windows;

namespace PcDmisViews.Views {
  /// <summary>
  /// Interaction logic for AutoWristView.xaml
  /// </summary>
  public partial class AutoWristView : Window {
    /// <summary>
    /// Null under the parameterless constructor, because only the other constructor assigns it and
    /// hooks Loaded.
    /// </summary>
    AutoWristViewModel _viewModel;
    public AutoWristView() {
      InitializeComponent();
    }

    public AutoWristView(AutoWristViewModel viewModel) {
      this.DataContext = _viewModel = viewModel;

      InitializeComponent();

      this.Loaded += RootWindowLoaded;
    }

    private void RootWindowLoaded(object sender, RoutedEventArgs e) {
      _viewModel.onWindowLoaded();
    }
  }
}
