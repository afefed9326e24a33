// The status a calibration carries; no member of it is named anywhere in the code, so values
// pass through JSON as numbers.
namespace Internal.Schema.V1009
{
    public enum CalibrationStatus { }
}
