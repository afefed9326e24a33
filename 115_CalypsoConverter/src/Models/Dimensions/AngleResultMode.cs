/*
 * Four members numbered implicitly from zero, with Starndard as the default value.
 */
namespace CalypsoConverter.Models.Dimensions
{
    public enum AngleResultMode
    {
        Starndard, Angle2, Angle3, Angle4
    }
}
