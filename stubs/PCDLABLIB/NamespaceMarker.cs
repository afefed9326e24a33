// Stand-in for the host's label (report) COM library PCDLABLIB (namespace PCDLABLIB).
// RalraNor.PcdmisAutomationHelper imports the namespace and calls nothing in it.
namespace PCDLABLIB
{
    public static partial class NamespaceMarker
    {
    }
}
