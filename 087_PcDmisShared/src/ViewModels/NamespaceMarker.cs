namespace PcDmisShared.ViewModels
{
    // DimensionSharedViews imports this namespace and uses nothing in it.
    internal static class NamespaceMarker
    {
    }
}
