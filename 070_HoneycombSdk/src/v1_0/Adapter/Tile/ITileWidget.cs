/*
 * Tile that holds a single settable view and no image.
 */
using Honeycomb.Sdk.v1_0.Adapter.View;

namespace Honeycomb.Sdk.v1_0.Adapter.Tile
{
    public interface ITileWidget : ITile
    {
        #region Properties

        IView TileView { get; set; }

        #endregion
    }
}
