/*
 * Derives a MainViewModel whose constructor passes null as the owning command.
 */
namespace MoveSet.Views.MainView.Design
{
    public class DesignMainViewModel : MainViewModel
    {
        public DesignMainViewModel() : base(null)
        {
        }
    }
}
