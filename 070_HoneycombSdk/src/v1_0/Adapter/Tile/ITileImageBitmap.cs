namespace Honeycomb.Sdk.v1_0.Adapter.Tile
{
    /// <summary>
    /// Tile image whose content is an in-memory image object.
    /// </summary>
    public interface ITileImageBitmap : ITileImage
    {
        #region Properties

        /// <summary>
        /// Gets or sets the content.
        /// </summary>
        object Content { get; set; }

        #endregion
    }
}
