/*
 * View container identified by a settable EmbeddedContainerViewId string.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.View.Embedded
{
    public interface IEmbeddedContainerView
    {
        #region Properties

        string EmbeddedContainerViewId { get; set; }
        #endregion
    }
}
