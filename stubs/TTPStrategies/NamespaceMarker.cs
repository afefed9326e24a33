// Stand-in for the host toolkit's touch-trigger probe strategy library (namespace TTPStrategies).
// RalraNor.PcdmisAutomationHelper imports the namespace and calls nothing in it.
namespace TTPStrategies
{
    public static partial class NamespaceMarker
    {
    }
}
