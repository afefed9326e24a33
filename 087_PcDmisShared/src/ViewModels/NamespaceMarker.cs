namespace PcDmisShared.ViewModels
{
    // 009_DimensionSharedViews imports this namespace and uses nothing in it.
    internal static class NamespaceMarker
    {
    }
}
