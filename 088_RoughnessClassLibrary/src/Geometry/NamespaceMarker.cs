// The namespace RoughnessClassLibrary.Geometry, which RoughnessEvaluation imports while calling nothing in it.
namespace RoughnessClassLibrary.Geometry
{
    public static partial class NamespaceMarker
    {
    }
}
