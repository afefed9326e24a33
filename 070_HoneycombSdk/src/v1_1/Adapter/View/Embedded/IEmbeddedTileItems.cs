namespace Honeycomb.Sdk.v1_1.Adapter.View.Embedded
{
    /// <summary>
    /// Collection of tile items shown together.
    /// </summary>
    public interface IEmbeddedTileItems
    {
        #region Properties

        /// <summary>
        /// Gets or sets the items.
        /// </summary>
        System.Collections.Generic.IList<IEmbeddedTileItem> Items { get; set; }

        #endregion
    }
}
