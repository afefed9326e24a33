/*
 * Declares a contract returning the measurement routine information linked to a barcode.
 */
namespace Honeycomb.Sdk.v1_2.Adapter.Service.Barcode.Support
{
    public interface ISupportsBarcodeInfo
    {
        IBarcodeMeasurementRoutineInfo GetBarcodeMeasurementRoutineInfo();
    }
}
