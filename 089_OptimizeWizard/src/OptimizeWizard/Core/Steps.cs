/*
 * Defines four steps, implicitly numbered 0 to 3 in declared order.
 */
namespace OptimizeWizard.Core
{
    public enum Steps
    {
        AddTipsStep,
        CalibrateTips,
        FeatureOrderingStep,
        OptimizingStep
    }
}
