namespace LanreFen.BlueFire.Core.Interfaces
{
    /// <summary>
    /// Returns whether initialization succeeded.
    /// </summary>
    public interface IInitializable
    {
        /// <summary> Application domain specific initialization of an object.</summary>
        bool Initialize();
    }
}
