/*
 * Design-time view model that adds nothing to MainViewModel and runs its constructor.
 */
using ExecutionTimeCalibrationTool.Models;

namespace ExecutionTimeCalibrationTool.Views.MainView.Design
{
    public class DesignMainViewModel : MainViewModel
    {
        public DesignMainViewModel()
            : base()
        {
        }
    }
}
