using System.ComponentModel;

namespace Honeycomb.Sdk.v1_0.Adapter.Tile
{
    /// <summary>
    /// Defines the tile object contract.
    /// </summary>
    public interface ITile : INotifyPropertyChanged, IAdapter
    {
    }
}
