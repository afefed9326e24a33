// Stand-in for the host's label (report) COM library PCDLABLIB (namespace PCDLABLIB).
// 032_RalraNor imports the namespace and calls nothing in it; a later part adds the members it calls here.
namespace PCDLABLIB
{
    public static partial class NamespaceMarker
    {
    }
}
