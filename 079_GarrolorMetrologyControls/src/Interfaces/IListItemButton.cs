namespace Garrolor.Metrology.Controls.Interfaces
{
    /// <summary>
    /// A button shown in a row of the feature list (implemented by ListItemButton).
    /// </summary>
    public interface IListItemButton
    {
    }
}
