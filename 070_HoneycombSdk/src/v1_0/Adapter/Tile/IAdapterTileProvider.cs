/*
 * Adapter that exposes a settable list of the tiles it provides.
 */
using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_0.Adapter.Tile
{
    public interface IAdapterTileProvider : IAdapter
    {
        #region Properties

        IList<ITile> Tiles { get; set; }

        #endregion
    }
}
