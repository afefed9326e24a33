/*
 * Execution option naming one variable, with its declared type and its value kept as a string.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    public interface IExecutionOptionVariable : IExecutionOption
    {
        #region Properties

        VariableTypes Type { get; set; }

        string Name { get; set; }

        string Value { get; set; }

        #endregion
    }
}
