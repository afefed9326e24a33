// The namespace RoughnessClassLibrary.Geometry, which 084 imports while calling nothing in it.
namespace RoughnessClassLibrary.Geometry
{
    public static partial class NamespaceMarker
    {
    }
}
