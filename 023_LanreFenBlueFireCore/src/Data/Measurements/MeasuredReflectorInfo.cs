/*
 * Pairs a reflector description with whether measuring that reflector succeeded; both values are
 * fixed when the object is constructed.
 */
namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public class MeasuredReflectorInfo
    {
        public MeasuredReflectorInfo(ReflectorInfo reflectorInfo, bool successfullyMeasured)
        {
            ReflectorInfo = reflectorInfo;
            SuccessfullyMeasured = successfullyMeasured;
        }

        public ReflectorInfo ReflectorInfo { get; }
        public bool SuccessfullyMeasured { get; }
    }
}
