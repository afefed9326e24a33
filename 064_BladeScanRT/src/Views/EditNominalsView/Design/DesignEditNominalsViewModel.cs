/*
 * A design-time subclass that adds nothing to the base view model.
 */
using CytaVik.CustomCommands.Blade;

namespace BladeScanRT.Views.EditNominalsView.Design
{
    public class DesignEditNominalsViewModel : EditNominalsViewModel
    {
        public DesignEditNominalsViewModel()
        {
        }
    }
}
