/*
 * Design-time view model that adds nothing to StatusMessagesViewModel.
 */
namespace CalypsoConverter.View.Design
{
    public class DesignStatusMessagesViewModel : StatusMessagesViewModel
    {
        public DesignStatusMessagesViewModel()
        {
            
        }
    }
}
