/// <summary>
/// Empty class whose only member is a constructor that does nothing.
/// </summary>
internal class ManagedCalibrationHelper
{
    public ManagedCalibrationHelper()
    {
    }
}
