/*
 * Explicitly numbered from zero, where None is zero and therefore the default value.
 */
namespace CalypsoConverter.Models
{
    public enum CoordinateSystemType
    {
        None=0, PCS=1, RPS=2, FIT3D=3
    }
}
