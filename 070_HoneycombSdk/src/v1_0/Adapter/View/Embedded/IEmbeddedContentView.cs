namespace Honeycomb.Sdk.v1_0.Adapter.View.Embedded
{
    /// <summary>
    /// Defines the embedded content View object contract.
    /// </summary>
    public interface IEmbeddedContentView : IView
    {
        #region Properties

        /// <summary>
        /// Must equal the target container's EmbeddedContainerViewId for the view to land there.
        /// </summary>
        string EmbeddedContainerViewId { get; set; }

        IEmbeddedContentViewButton Button { get; set; }

        IView Content { get; set; }

        #endregion
    }
}
