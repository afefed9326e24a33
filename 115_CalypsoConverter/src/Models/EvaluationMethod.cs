namespace CalypsoConverter.Models
{
    /// <summary>
    /// None is zero, so an unset evaluation method reads as None.
    /// </summary>
    public enum EvaluationMethod
    {
        None = 0, MinimumMaterial = 1, MaximumMaterial = 2
    }
}
