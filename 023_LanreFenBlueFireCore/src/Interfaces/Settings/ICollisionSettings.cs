namespace LanreFen.BlueFire.Core.Interfaces.Settings
{
    /// <summary> Parameters used for avoiding collisions in scan programs </summary>
    public interface ICollisionSettings : IBaseSettings
    {
        /// <summary>
        /// Turns collision checking in scan programs on or off.
        /// </summary>
        bool EnableCollisionDetection { get; set; }
    }
}
