namespace LanreFen.BlueFire.Core.Interfaces.Settings
{
    /// <summary> Parameters used for point validation </summary>
    public interface IValidationSettings : IBaseSettings
    {
        /// <summary>
        /// Turns point validation on or off.
        /// </summary>
        bool EnableValidation { get; set; }
    }
}
