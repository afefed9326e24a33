// Stand-in for the host toolkit's robot mathematics library (namespace RobotMath).
// RalraNor's PcdmisAutomationHelper.AdaptiveStrategies imports the namespace and calls nothing in it.
namespace RobotMath
{
    public static partial class NamespaceMarker
    {
    }
}
