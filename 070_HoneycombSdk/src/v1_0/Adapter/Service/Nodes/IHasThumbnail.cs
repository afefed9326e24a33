using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;


namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    /// <summary>
    /// Node with thumbnail data; Data is untyped, so producer and consumer must agree on its
    /// format.
    /// </summary>
    public interface IHasThumbnail : INode
    {
        #region Properties
        /// <summary>
        /// Gets or sets the thumbnail.
        /// </summary>
        object Data { get; set; }

        #endregion
    }
}
