/*
 * Empty subclass of AddTipsViewModel, inheriting all its behaviour unchanged.
 */
namespace OptimizeWizard.Views.AddTipsView.Design
{
    public class DesignAddTipsViewModel : AddTipsViewModel
    {
    }
}
