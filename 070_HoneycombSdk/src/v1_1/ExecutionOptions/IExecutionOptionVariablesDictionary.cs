using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    /// <summary>
    /// Variables keyed by name; SetVariable does not overwrite a variable that already exists.
    /// </summary>
    public interface IExecutionOptionVariablesDictionary : IExecutionOption
    {
        #region Properties

        Dictionary<string, IVariableValue> Variables { get; set; }

        #endregion

        #region Methods

        /// <summary>
        /// Sets a variable.
        /// </summary>
        /// <param name="i_ExecutionOptionVariable">The execution option variable.</param>
        /// <returns><c>true</c> if the variable is set, otherwise <c>false</c> indicating the variable already exists.</returns>
        bool SetVariable(IExecutionOptionVariable i_ExecutionOptionVariable);

        /// <summary>
        /// Same rule as the other overload: returns false when the name is already present.
        /// </summary>
        bool SetVariable(string i_Name, IVariableValue i_Value);
        #endregion
    }
}
