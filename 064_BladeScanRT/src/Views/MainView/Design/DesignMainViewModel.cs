/*
 * Builds a MainViewModel with no owning command, so nothing is read from a command.
 */
namespace BladeScanRT.Views.MainView.Design
{
    public class DesignMainViewModel : MainViewModel
    {
        public DesignMainViewModel()
            : base(null)
        {
        }
    }
}
