/*
 * Design-time view model that inherits everything from WhatsNewWindowViewModel unchanged.
 */
namespace Galvonia.Launcher.Views.WhatsNewWindow.Design
{
    public class DesignWhatsNewWindowViewModel : WhatsNewWindowViewModel
    {
        public DesignWhatsNewWindowViewModel()
        {
            
        }
    }
}
