/*
 * Supplies a parameterless subclass of the main view model that passes a null command.
 */
namespace ConstructedRoughnessScan.Views.MainView.Design
{
    public class DesignMainViewModel : MainViewModel
    {
        public DesignMainViewModel() : base(null)
        {
        }
    }
}
