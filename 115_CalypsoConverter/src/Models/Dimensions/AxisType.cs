/*
 * Fourteen axis members numbered from zero, where None is zero and therefore the default.
 */
namespace CalypsoConverter.Models.Dimensions
{
    public enum AxisType
    {
        None, D, X, Y, Z, L, M, R, D3, Form, A, PA, HALFA, T
    }
}
