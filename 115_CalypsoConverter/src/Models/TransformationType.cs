/*
 * Transformation kinds numbered from zero, with None as the default value.
 */
namespace CalypsoConverter.Models
{
    public enum TransformationType
    {
        None, RotateAangle, Offset, RotateToDistance, RotateToOriginLine
    }
}
