namespace Honeycomb.Sdk.v1_0.Adapter.Tile
{
    /// <summary>
    /// Base for tile images; derived interfaces hold the content as a bitmap object or as a path.
    /// </summary>
    public interface ITileImage
    {
        #region Properties

        /// <summary>
        /// Gets or sets the tooltip.
        /// </summary>
        string IconToolTip { get; set; }

        #endregion
    }
}
