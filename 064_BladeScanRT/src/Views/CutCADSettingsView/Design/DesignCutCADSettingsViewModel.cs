/*
 * Design-time subclass relying entirely on the base parameterless defaults.
 */
namespace BladeScanRT.Views.CutCADSettingsView.Design
{
    public class DesignCutCADSettingsViewModel : CutCADSettingsViewModel
    {
        public DesignCutCADSettingsViewModel()
        {
            
        }
    }
}
