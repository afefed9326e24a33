/*
 * Raises two events, both with the EmbeddedViewAvailableEvent signature, for adding and for
 * removing a dynamic embedded view.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.View.Embedded
{
    public interface IEmbeddedDynamicContentProvider
    {
        #region Events

        event EmbeddedViewAvailableEvent AddDynamicEmbeddedView;

        event EmbeddedViewAvailableEvent RemoveDynamicEmbeddedView;

        #endregion
    }
}
