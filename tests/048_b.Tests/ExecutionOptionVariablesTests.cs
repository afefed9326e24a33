/*
 * SetVariable keeps the first value given for a name. The first call returns true, a second call
 * with the same name returns false, and the stored value stays "Bracket".
 */
using Honeycomb.Sdk.v1_1.ExecutionOptions;
using Honeycomb.Sdk.v1_1.ExecutionOptions.DefaultImplementation;
using Xunit;

namespace b.Tests
{
    public class ExecutionOptionVariablesTests
    {
        [Fact]
        public void A_variable_already_set_is_kept_and_setting_it_again_returns_false()
        {
            var variables = new ExecutionOptionVariablesDictionary();
            Assert.True(variables.SetVariable(new ExecutionOptionVariable { Name = "PART", Type = VariableTypes.String, Value = "Bracket" }));
            Assert.False(variables.SetVariable(new ExecutionOptionVariable { Name = "PART", Type = VariableTypes.String, Value = "Block" }));
            Assert.Equal("Bracket", variables.Variables["PART"].Value);
        }
    }
}
