namespace Honeycomb.Sdk.v1_0.Adapter.Tile
{
    /// <summary>
    /// Tile image whose content is a path string.
    /// </summary>
    public interface ITileImagePath : ITileImage
    {
        #region Properties

        /// <summary>
        /// Gets or sets the content.
        /// </summary>
        string Content { get; set; }

        #endregion
    }
}
