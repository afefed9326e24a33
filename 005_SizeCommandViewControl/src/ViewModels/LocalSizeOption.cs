namespace SizeCommandViewControl.ViewModels
{
    /// <summary>
    /// Enum with OpposedPoints and CircularElements local size options.
    /// </summary>
    public enum LocalSizeOption
    {
        OpposedPoints,
        CircularElements
    }
}
