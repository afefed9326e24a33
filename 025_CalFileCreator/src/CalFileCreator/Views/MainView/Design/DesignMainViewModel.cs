/*
 * MainViewModel subclass whose constructor sets IsCreatingCAL, which also disables OKCommand.
 */
namespace CalFileCreator.Views.MainView.Design
{
    public class DesignMainViewModel : MainViewModel
    {
        public DesignMainViewModel()
        {
            IsCreatingCAL = true;
        }
    }
}
