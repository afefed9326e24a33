namespace PluginContract
{
    /// <summary>
    /// Shared by instances so the access check can be written once against this interface.
    /// </summary>
    public interface IPluginPermission
    {
        /// <summary>
        /// users groups must overlap with this string for access to the instances
        /// </summary>
        string AccessGroup { get; set; }
    }
}
