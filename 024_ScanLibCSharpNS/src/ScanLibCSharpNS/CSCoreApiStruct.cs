using System;

namespace ScanLibCSharpNS
{
    /// <summary>
    /// The mutable configuration parameters that could be changed in the running scanner
    /// </summary>
    public class CSConfigurationParameter
    {
        /// <summary>
        /// Fields are public and mutable; AoiAngles is of type AoiAnglesS, whose definition is
        /// outside this file.
        /// </summary>
        public CSExposureMode ExposureMode;                 ///< the exposure mode
        public double UdLevel;                              ///< the U/D threshold
        public CSImageDecimationMode DecimationMode;        ///< the decimation mode
        public bool EnableAoi;                              ///< the enable aoi
        public AoiAnglesS AoiAngles;                        ///< the aoi angles
        public double FrameRate;                            ///< the frame rate
    }

    /// <summary>
    /// The struct containing Miu event
    /// </summary>
    public struct CSMiuEvent
    {
        /// <summary>
        /// As a struct, a default instance has Number 0, DateTime.MinValue for both dates and null
        /// for both strings.
        /// </summary>
        public int Number;                          ///< the index of the event in the memmory
        public CSSensorEventType Type;              ///< the type of the event
        /// <summary>
        /// Nothing here requires StartDate to fall on or before EndDate.
        /// </summary>
        public DateTime StartDate;                  ///< the start time of the event
        public DateTime EndDate;                    ///< the end time of the event
        public long FpgaUniqueId;                   ///< the fpgaUniqueId
        public string SerialNumber;                 ///< the Serial Number
        public string EventInfo;                    ///< the detail info of the event
    }
}
