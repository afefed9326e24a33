namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    /// <summary>
    /// Base of every execution option handed to an application adapter.
    /// </summary>
    public interface IExecutionOption
    {
    }

    /// <summary>
    /// Value of a global variable.
    /// </summary>
    public interface IGlobalVariableValue : IVariableValue
    {
    }

    /// <summary>
    /// Value of a local variable restricted to given values.
    /// </summary>
    public interface ILocalConstrainedVariableValue : IVariableValue
    {
    }
}
