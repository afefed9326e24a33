/*
 * Auto is zero, so an uninitialized field of this type defaults to Auto.
 */
namespace CalypsoConverter.Models
{
    public enum CreationMethod
    {
        Auto=0, Measured = 1, Constructed = 2
    }
}
