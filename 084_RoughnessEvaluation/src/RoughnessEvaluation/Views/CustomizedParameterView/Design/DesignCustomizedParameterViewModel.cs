/*
 * Design-time view model with no values filled.
 */
namespace RoughnessEvaluation.Views.CustomizedParameterView.Design
{
  public class DesignCustomizedParameterViewModel : CustomizedParameterViewModel
  {
  }
}
