/*
 * Code-behind for the settings view; it builds its XAML content in the constructor and reports
 * StartPageSettingsViewModel as the view model type the view base pairs with it.
 */
using System.Windows.Controls;

namespace CyteTix.Views.StartPageSettings
{
  /// <summary>
  ///   Interaction logic for StartPageSettings.xaml
  /// </summary>
  public partial class StartPageSettings : Cannoli.v5_0.Base.Views.ViewBase
  {
    #region Construction

    public StartPageSettings()
    {
      InitializeComponent();
    }

    #endregion

    #region Methods

    public override System.Type GetIViewModelType()
    {
      return typeof (StartPageSettingsViewModel);
    }

    #endregion
  }
}
