#region using
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Service.Barcode.Support
{
    /// <summary>
    /// Links a scanned barcode to the measurement routine it starts.
    /// </summary>
    public interface IBarcodeMeasurementRoutineInfo
    {
        /// <summary>
        /// The Id of the barcode
        /// </summary>
        string BarcodeId { get; set; }

        /// <summary>
        /// The name of the measurementroutine. Not the filename
        /// </summary>
        string MeasurementRoutineName { get; set; }

        /// <summary>
        /// The full path to the measurementroutine 
        /// </summary>
        string MeasurementRoutineFullPath { get; set; }
    }
}
