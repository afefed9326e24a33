/*
 * A global variable's type and its value stored as a string.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions.DefaultImplementation
{
  public class GlobalVariableValue : IGlobalVariableValue
  {
    public VariableTypes Type { get; set; }
    public string Value { get; set; }
  }
}
