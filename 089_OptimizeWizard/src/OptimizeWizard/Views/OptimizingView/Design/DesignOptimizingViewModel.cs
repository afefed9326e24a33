/*
 * A design-time subclass of OptimizingViewModel that adds no members of its own.
 */
namespace OptimizeWizard.Views.OptimizingView.Design
{
    public class DesignOptimizingViewModel : OptimizingViewModel
    {
        #region Constructors

        public DesignOptimizingViewModel()
        {
        }

        #endregion Constructors
    }
}
