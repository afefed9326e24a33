// Marker type that the C# compiler needs for init accessors; net48's base library lacks it, so
// this assembly carries its own internal copy.
namespace System.Runtime.CompilerServices
{
    internal static class IsExternalInit { }
}
