// Stand-in for the host's measurement library MeasurLib (namespace MeasurLib).
// 032_RalraNor imports the namespace and calls nothing in it; a later part adds the members it calls here.
namespace MeasurLib
{
    public static partial class NamespaceMarker
    {
    }
}
