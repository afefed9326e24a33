namespace EnvironmentConfigurator.Models
{
    /// <summary>
    /// A sensor that works with the chosen machine type, as listed for selection in the main view.
    /// </summary>
    public class SensorInfo
    {
        public bool IsSelected { get; set; }

        public string Name { get; set; }
    }
}
