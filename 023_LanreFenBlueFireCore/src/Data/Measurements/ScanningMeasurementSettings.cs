/*
 * Settings for a scan measurement. They start from property defaults and can be overwritten from a
 * scan tool's settings through CopyParamsFrom. Cloning is the shallow copy inherited from the base
 * class.
 */
using System;
using LanreFen.BlueFire.Core.Interfaces.Settings;
using Math = LanreFen.BlueFire.Core.Math;
namespace LanreFen.BlueFire.Core.Data.Measurements
{
    [Serializable]
    public class ScanningMeasurementSettings : MeasurementSettings, IScanningMeasurementSettings
    {
        public ScanningMeasurementSettings(){}

        /// <summary>
        /// Starts from the property defaults, then overwrites the seven values that CopyParamsFrom
        /// copies.
        /// </summary>
        public ScanningMeasurementSettings(IScanToolSettings toolSettings)
        {
            CopyParamsFrom(toolSettings);
        }

        [Obsolete("This property can't be removed, since it brakes BF project json deserialization - without it StartMeasuringCommand.Id will be null")]
        public BfKey MeasuringCommand { get; set; }

        public double ExposureTime { get; set; } 

        public double PointToPoint { get; set; } = 0.75;       

        public double MinStepScanToScan { get; set; } = 0.8;
       
        public double MaxAngleOfIncidence { get; set; } = Math.BfMath.D2R(65);
        
        public double CloseGaps { get; set; }   
        
        public double ScanLineWidth { get; set; } = 1;
       
        public string ScanProfile { get; set; } = "BuiltIn.Default";
       
        public int? LockOnFace { get; set; } 

        /// <summary>
        /// Copies seven values. MeasuringCommand and LockOnFace keep their current values.
        /// ScanLineWidth receives the tool's ScanLineWidthPercent with no conversion.
        /// </summary>
        public void CopyParamsFrom(IScanToolSettings toolSettings)
        {
            PointToPoint = toolSettings.PointToPoint;
            MinStepScanToScan = toolSettings.MinStepScanToScan;
            MaxAngleOfIncidence = toolSettings.MaxAngleOfIncidence;
            ExposureTime = toolSettings.ExposureTime;
            CloseGaps = toolSettings.CloseGaps;
            ScanLineWidth = toolSettings.ScanLineWidthPercent;
            ScanProfile = toolSettings.ScanProfile;
        }

        public override string ToString()
        {
            // MeasuringCommand and LockOnFace are left out of this text.
            return $"{nameof(ScanningMeasurementSettings)}: {nameof(MinStepScanToScan)}: {MinStepScanToScan}, {nameof(PointToPoint)}: {PointToPoint},  {nameof(MaxAngleOfIncidence)}: {MaxAngleOfIncidence}, {nameof(ExposureTime)}: {ExposureTime},  {nameof(CloseGaps)}:{CloseGaps}, {nameof(ScanLineWidth)}:{ScanLineWidth}, {nameof(ScanProfile)}:{ScanProfile}";
        }    
    }
}
