/*
 * Design-time view model that keeps the base parameterless defaults unchanged.
 */
namespace BladeScanRT.Views.AddNewSectionsView.Design
{
    public class DesignAddNewSectionsViewModel : AddNewSectionsViewModel
    {
        public DesignAddNewSectionsViewModel()
        {
            
        }
    }
}
