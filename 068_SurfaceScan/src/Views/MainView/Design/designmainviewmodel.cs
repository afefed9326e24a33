/*
 * Design-time view model that builds a MainViewModel with a null owner command.
 */
namespace SurfaceScan.Views.MainView.Design
{
    /// <summary>
    /// DesignMainViewModel
    /// </summary>
    public class DesignMainViewModel : MainViewModel
    {
        public DesignMainViewModel() : base(null)
        {            
        }
    }
}
