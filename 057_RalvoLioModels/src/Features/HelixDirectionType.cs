/*
 * Three helix directions; HelixDirectionStraight comes first, so it is the default zero value.
 */
namespace RalvoLio.Models.Features
{
    public enum HelixDirectionType
    {
        HelixDirectionStraight,
        HelixDirectionLeft,
        HelixDirectionRight
    }
}
