/*
 * Seven path kinds numbered implicitly from zero, with None as the default.
 */
namespace CalypsoConverter.Models
{
    public enum PathType
    {
        None, CircleOnPlane, SinglePoints, RecallPoints, PointSet,
        ClearanceData, CircleSection
    }
}
