/*
 * Subclass built on MainViewModel's parameterless constructor, so its commands and databases stay
 * unset.
 */
using EnvironmentConfigurator.Views.MainView;

namespace EnvironmentConfigurator.Views.MainView.Design
{
    public class DesignMainViewModel : MainViewModel
    {
        public DesignMainViewModel()
        {
        }
    }
}
