/*
 * Tile that pairs a settable tile image with a settable view.
 */
using Honeycomb.Sdk.v1_0.Adapter.View;

namespace Honeycomb.Sdk.v1_0.Adapter.Tile
{
    public interface ITileLauncher : ITile
    {
        #region Properties

        ITileImage TileImage { get; set; }

        IView TileView { get; set; }

        #endregion
    }
}
