// Missing from the decompiled part: the managed id of a data set held on the sensor, written from NativeModule's
// ToNative/ToManaged (None and the four mapped sets) and from 061, which loads a calibration file as Auto or UserDefined.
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
