/*
 * Value types a variable may declare; String is the zero value and so the default.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    public enum VariableTypes
    {
        String,
        Double,
        Int,
        Bool,
        Expression
    }
}
