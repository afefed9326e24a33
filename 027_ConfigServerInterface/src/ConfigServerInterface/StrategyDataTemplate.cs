/*
 * Holds a strategy's identity and display fields without any parameters. Every property is marked
 * XmlIgnore, so XmlSerializer writes none of them and reading XML leaves them at their defaults.
 */
namespace ConfigServerInterface
{
    public class StrategyDataTemplate
    {
        public StrategyDataTemplate()
        {
        }

        [System.Xml.Serialization.XmlIgnore]
        public EnumTypes.FeatureTypeEnum FeatureType { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public string SensorType { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public string MachineMode { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public string ProbingPathName { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public string DisplayProbingPathName { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public bool IsDefault { get; set; }
    }
}
