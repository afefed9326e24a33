// Stand-in for the host's measurement library MeasurLib (namespace MeasurLib).
// RalraNor.PcdmisAutomationHelper imports the namespace and calls nothing in it.
namespace MeasurLib
{
    public static partial class NamespaceMarker
    {
    }
}
