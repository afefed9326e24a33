/*
 * A variable value stored as a string and tagged with its VariableTypes type.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    public interface IVariableValue
    {
        #region Properties

        VariableTypes Type { get; set; }

        string Value { get; set; }

        #endregion
    }
}
