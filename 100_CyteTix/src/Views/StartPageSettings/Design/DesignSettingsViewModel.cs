/*
 * Design-time settings view model built without a container or host application.
 */
using Honeycomb.Sdk.v1_0;

namespace CyteTix.Views.StartPageSettings.Design
{
  public class DesignSettingsViewModel : StartPageSettingsViewModel
  {
      public DesignSettingsViewModel()
      {
      }
  }
}
