/*
 * A named execution variable holding its type and its value as text.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions.DefaultImplementation
{
  public class ExecutionOptionVariable : IExecutionOptionVariable
  {
    public VariableTypes Type { get; set; }
    public string Name { get; set; }
    public string Value { get; set; }
  }
}
