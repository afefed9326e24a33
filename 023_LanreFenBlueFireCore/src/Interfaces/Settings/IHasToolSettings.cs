namespace LanreFen.BlueFire.Core.Interfaces.Settings
{
    public interface IHasToolSettings<out T> where T : IToolSettings
    {
        /// <summary>
        /// Covariant access to the tool's settings.
        /// </summary>
        T Settings { get; }
    }
}
