using CyteTix.Interfaces;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Honeycomb.Sdk.v1_0;

namespace CyteTix.Views.MainWindow
{
  /// <summary>
  ///   Main window view model
  /// </summary>
  public class MainWindowViewModel : SimpleStateViewModelBase
  {
    #region Properties

    public INavigationManager NavigationManager
    {
      get { return Get<INavigationManager>(); }
      set { Set(value); }
    }

    #endregion

    #region Construction

    /// <summary>
    ///   This parameterless constructor is here for the design-time usage.
    /// </summary>
    public MainWindowViewModel()
    {
    }

    /// <summary>
    /// The navigation manager is exposed as a bindable property so the window can navigate through
    /// it.
    /// </summary>
    public MainWindowViewModel(INavigationManager i_NavigationManager)
    {
      NavigationManager = i_NavigationManager;
    }

    #endregion

    #region Methods

    /// <summary>
    /// Nothing to load or release; the window only hosts navigation.
    /// </summary>
    public override void Load()
    {
    }

    public override void UnLoad()
    {
    }

    #endregion
  }
}
