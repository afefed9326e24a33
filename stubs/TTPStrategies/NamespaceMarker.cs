// Stand-in for the host toolkit's touch-trigger probe strategy library (namespace TTPStrategies).
// 032_RalraNor imports the namespace and calls nothing in it; a later part adds the members it calls here.
namespace TTPStrategies
{
    public static partial class NamespaceMarker
    {
    }
}
