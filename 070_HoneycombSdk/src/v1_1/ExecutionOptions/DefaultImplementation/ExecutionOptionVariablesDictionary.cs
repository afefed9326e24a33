using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_1.ExecutionOptions.DefaultImplementation
{
  public class ExecutionOptionVariablesDictionary : IExecutionOptionVariablesDictionary
  {
    public Dictionary<string, IVariableValue> Variables { get; set; } = new Dictionary<string, IVariableValue>();

    /// <summary>
    /// Copies type and value into a new VariableValue, so later changes to the argument are not
    /// seen.
    /// </summary>
    public bool SetVariable(IExecutionOptionVariable i_ExecutionOptionVariable)
    {
      var value = new VariableValue()
      {
        Type = i_ExecutionOptionVariable.Type,
        Value = i_ExecutionOptionVariable.Value
      };

      return SetVariable(i_ExecutionOptionVariable.Name, value);
    }

    public bool SetVariable(string i_Name, IVariableValue i_Value)
    {
      try
      {
        // An existing name is kept: adding it again, or a null name, throws, and the method then returns false.
        this.Variables.Add(i_Name, i_Value);
      }
      catch (System.Exception)
      {
        return false;
      }

      return true;
    }
  }
}
