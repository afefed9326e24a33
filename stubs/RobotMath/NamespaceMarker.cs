// Stand-in for the host toolkit's robot mathematics library (namespace RobotMath).
// 032_RalraNor imports the namespace and calls nothing in it; a later part adds the members it calls here.
namespace RobotMath
{
    public static partial class NamespaceMarker
    {
    }
}
