namespace SizeCommandViewControl.ViewModels
{
    /// <summary>
    /// Shapes a size can apply to: width, diameter or sphere.
    /// </summary>
    public enum SizeShape
    {
        Width,
        Diameter,
        Sphere
    }
}
