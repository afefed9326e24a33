/*
 * Stylus types with None at zero as the default, then XXT, VAST and VASTXT.
 */
namespace CalypsoConverter.Models
{
    public enum StylusType
    {
        None, XXT, VAST, VASTXT
    }
}
