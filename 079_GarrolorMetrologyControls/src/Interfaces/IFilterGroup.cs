namespace Garrolor.Metrology.Controls.Interfaces
{
    /// <summary>
    /// A group of filters of the feature list (implemented by FilterGroup).
    /// </summary>
    public interface IFilterGroup
    {
    }
}
