namespace Honeycomb.Sdk.v1_1.Adapter.View.Embedded
{
    /// <summary>
    /// A tile item shown as an action button on the tile.
    /// </summary>
    public interface IEmbeddedTileActionItem : IEmbeddedTileItem
    {
    }

    /// <summary>
    /// A tile item shown in the tile's settings menu.
    /// </summary>
    public interface IEmbeddedTileSettingsItem : IEmbeddedTileItem
    {
    }

    /// <summary>
    /// A tile item shown as a state (checked or not) on the tile.
    /// </summary>
    public interface IEmbeddedTileStateItem : IEmbeddedTileItem
    {
    }
}
