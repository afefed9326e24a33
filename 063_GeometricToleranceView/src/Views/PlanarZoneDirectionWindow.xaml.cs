/*
 * Shows the planar zone direction dialog bound to the given view model, set as DataContext before
 * the XAML content loads.
 */
namespace GeometricToleranceView.Views
{
  using System.Windows;

  /// <summary>
  /// Interaction logic for PlanarZoneDirectionWindow.xaml
  /// </summary>
  public partial class PlanarZoneDirectionWindow : Window
  {
    public PlanarZoneDirectionWindow(PlanarZoneDirectionViewModel i_PlanarZoneDirectionViewModel)
    {
      this.DataContext = i_PlanarZoneDirectionViewModel;
      this.InitializeComponent();
    }
  }
}
