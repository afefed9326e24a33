/*
 * Subclass of HomeElementContentBrowserViewModel with an empty constructor and no added members,
 * so it behaves exactly like its base.
 */
namespace CyteTix.Views.HomeElementContentBrowserView.Design
{
    public class DesignHomeElementContentBrowserViewModel : HomeElementContentBrowserViewModel
    {
        #region Data Members

        #endregion
        #region Props

        #endregion

        #region Ctor

        public DesignHomeElementContentBrowserViewModel()
        {
        }

        #endregion
    }
}
