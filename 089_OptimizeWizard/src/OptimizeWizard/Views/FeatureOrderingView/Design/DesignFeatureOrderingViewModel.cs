/*
 * Subclass of FeatureOrderingViewModel that adds nothing; its constructor is empty.
 */
namespace OptimizeWizard.Views.FeatureOrderingView.Design
{
    public class DesignFeatureOrderingViewModel : FeatureOrderingViewModel
    {
        public DesignFeatureOrderingViewModel()
        {
        }
    }
}
