// The managed id of a data set held on the sensor: None and the four sets NativeModule's ToNative/ToManaged map, and
// Auto or UserDefined, as the service tool (ServiceToolUserControl) loads a calibration file.
namespace ScanLibCSharpNS
{
    /// <summary>
    /// A data set that can be written to the sensor.
    /// </summary>
    public enum DataSetId
    {
        None = 0,
        CalibrationCoefficientList,
        CalibrationCoefficientListAlt,
        SensorConfiguration,
        OAMSCustomInformation,
        /// <summary>The sensor picks the set from the data.</summary>
        Auto,
        /// <summary>The user's own set (the U/D calibration).</summary>
        UserDefined,
    }
}
