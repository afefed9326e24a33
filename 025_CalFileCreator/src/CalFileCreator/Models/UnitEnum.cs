/*
 * Two length units; MM is 0, so an unset value means MM.
 */
namespace CalFileCreator.Models
{
    public enum UnitEnum
    {
        MM,
        Inch
    }
}
