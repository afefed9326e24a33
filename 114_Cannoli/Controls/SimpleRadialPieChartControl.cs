namespace Cannoli.Controls
{
    using System.Windows.Controls;

    /// <summary>
    /// The radial pie chart that OptimizeWizard's optimizing step places by name (one per arm); the step sets
    /// nothing on it, so it is the plainest control.
    /// </summary>
    public class SimpleRadialPieChartControl : Control
    {
    }
}
