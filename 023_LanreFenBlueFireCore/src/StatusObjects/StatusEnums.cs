namespace LanreFen.BlueFire.Core.StatusObjects
{
    /// <summary>
    /// The area a status object comes from.
    /// </summary>
    public enum Category
    {
        Other,
        Simulation,
        Hardware,
        Execution,
        Collision,
        Planning,
        Validation
    }

    public enum Severity
    {
        Info,
        Warning,
        Error
    }

    /// <summary>
    /// How a compound parameter of a status message is combined with its value.
    /// </summary>
    public enum ParameterOperationType
    {
    }

    /// <summary>
    /// Outcome carried by ValidationCompletedInfo.
    /// </summary>
    public enum ValidationStatus
    {
    }
}
