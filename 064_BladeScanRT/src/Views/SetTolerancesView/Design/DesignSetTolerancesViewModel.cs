/*
 * Subclass of SetTolerancesViewModel that adds nothing to its base.
 */
namespace BladeScanRT.Views.SetTolerancesView.Design
{
    public class DesignSetTolerancesViewModel : SetTolerancesViewModel
    {
        public DesignSetTolerancesViewModel()
        {
            
        }
    }
}
