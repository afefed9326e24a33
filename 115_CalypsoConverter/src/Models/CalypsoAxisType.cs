/*
 * Axis enumeration where None is zero, followed by Plus then Minus variants of Z, X, Y.
 */
namespace CalypsoConverter.Models
{
    public enum CalypsoAxisType
    {
        None, PlusZ, PlusX, PlusY, MinusZ, MinusX, MinusY
    }
}
