/*
 * Motion kinds Lin, Joint, Circ and Spl, numbered 0 to 3.
 */
namespace LanreFen.BlueFire.Core.Data.Motion
{
    public enum MotionType
    {
        Lin,
        Joint,
        Circ,
        Spl
    }
}
