using System.Windows;
using System.Windows.Controls;

namespace GeometricToleranceView.Views
{
  /// <summary>
  /// This class displays a dialog window for the edit info view in tolerance editing.
  /// </summary>
  public partial class DimInfoEditWindow : Window
  {
    /// <summary>
    /// This constructor creates a new DimInfoEditWindow.
    /// </summary>
    /// <param name="i_DataContext">The view model.</param>
    public DimInfoEditWindow(MainWindowModel i_DataContext)
    {
      // The data context is set before the XAML loads so that bindings resolve at once.
      DataContext = i_DataContext;
      InitializeComponent();
    }
  }
}
