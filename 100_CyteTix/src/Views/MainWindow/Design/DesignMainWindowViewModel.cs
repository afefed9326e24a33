using Honeycomb.Sdk.v1_0;

namespace CyteTix.Views.MainWindow.Design
{
  /// <summary>
  ///   Provides an implementation of the main window view model at design time.
  /// </summary>
  public class DesignMainWindowViewModel : MainWindowViewModel
  {
    /// <summary>
    ///   Design constructor.
    /// </summary>
    public DesignMainWindowViewModel()
    {
    }
  }
}
