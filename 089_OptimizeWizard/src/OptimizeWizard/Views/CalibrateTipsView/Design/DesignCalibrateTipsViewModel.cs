/*
 * Subclass of CalibrateTipsViewModel that adds nothing; its constructor is empty.
 */
using OptimizeWizard.Core;

namespace OptimizeWizard.Views.CalibrateTipsView.Design
{
    public class DesignCalibrateTipsViewModel : CalibrateTipsViewModel
    {
        public DesignCalibrateTipsViewModel()
        {
        }
    }
}
