/*
 * Delegate signature carrying the provider, the target container view id, and the embedded view.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.View.Embedded
{
    public delegate void EmbeddedViewAvailableEvent(IEmbeddedDynamicContentProvider i_Sender, string i_EmbeddedContainerViewId, IEmbeddedDynamicContentView i_View);
}
