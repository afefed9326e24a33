/*
 * Keeps the calibration window and estimation window choices of the execution time module together
 * and moves them to and from one XML file. Both sections start as new instances, so a freshly
 * built object already carries the calibration defaults set below. OfflineExecutionTimeView reads
 * the file, replaces only the estimation section and writes it back, so the calibration section it
 * found in the file is kept.
 */
using System.IO;
using System.Xml.Serialization;

namespace PcDmisViews.Views
{
    public class ExecutionTimeSettings
    {
        public CalibrationWindowSettings CalibrationWindowSettings { get; set; } = new CalibrationWindowSettings();
        public EstimationWindowSettings EstimationWindowSettings { get; set; } = new EstimationWindowSettings();
        public ExecutionTimeSettings()
        {
        }

        public void Serialize(string settingsFile)
        {
            // Opening the writer this way replaces any existing file of that name, and it throws
            // when the folder is missing, which is why the caller creates the folder first.
            using (StreamWriter writer = new StreamWriter(settingsFile))
            {
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(ExecutionTimeSettings));
                XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
                // Registering only the empty prefix stops the serializer from adding its usual xsi
                // and xsd namespace declarations to the root element.
                ns.Add("", "");
                xmlSerializer.Serialize(writer, this, ns);
            }
        }

        public static ExecutionTimeSettings Deserialize(string settingsFile)
        {
            using (StreamReader reader = new StreamReader(settingsFile))
            {
                XmlSerializer xmlSerializer = new XmlSerializer(typeof(ExecutionTimeSettings));
                // Malformed XML makes Deserialize throw an InvalidOperationException, and that
                // exception goes straight to the caller.
                var settings = xmlSerializer.Deserialize(reader) as ExecutionTimeSettings;
                return settings;
            }
        }
    }

    public class CalibrationWindowSettings
    {
        public string ResultFileName { get; set; } = "My Machine Time Calibration";
        public bool CalibrateProbeRotation { get; set; } = true;
        public bool PreferUseShankIJK { get; set; } = true;
        public bool HideEditWindowDuringGeneratingRoutine { get; set; } = true;
        public string MainProbeName { get; set; }
        public string SlaveProbeName { get; set; }
        public bool FastProbeOn { get; set; }
        public double MoveSpeed { get; set; } = 100;
        public bool UseToolChanger { get; set; }
        public double AngleToleranceOfTwoDirectionsCheck { get; set; } = 0.5;
        public TouchSpeedSettings TouchSpeedSettingsForTouchTriggerProbe { get; set; }
        public TouchSpeedSettings TouchSpeedSettingsForAnalogScanProbe { get; set; }
        public CalibrationWindowSettings()
        {
            // XmlSerializer runs this constructor before it reads any elements, so a file without
            // a touch speed element keeps these values: 3, 5, 7 and 9 for the touch trigger probe,
            // and 2, 4, 6 and 8 for the analog scan probe.
            TouchSpeedSettingsForTouchTriggerProbe = new TouchSpeedSettings() { TouchSpeed1 = 3, TouchSpeed2 = 5, TouchSpeed3 = 7, TouchSpeed4 = 9 };
            TouchSpeedSettingsForAnalogScanProbe = new TouchSpeedSettings() { TouchSpeed1 = 2, TouchSpeed2 = 4, TouchSpeed3 = 6, TouchSpeed4 = 8 };
        }
    }
}
