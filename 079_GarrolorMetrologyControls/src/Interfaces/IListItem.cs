namespace Garrolor.Metrology.Controls.Interfaces
{
    /// <summary>
    /// A row of the feature list (implemented by ListItem).
    /// </summary>
    public interface IListItem
    {
    }
}
