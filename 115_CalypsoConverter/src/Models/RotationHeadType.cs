/*
 * Head types numbered from zero, with None as the default value.
 */
namespace CalypsoConverter.Models
{
    public enum RotationHeadType
    {
        None, Fixed, RDS
    }
}
