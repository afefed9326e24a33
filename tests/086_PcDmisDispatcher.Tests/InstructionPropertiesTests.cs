/*
 * Checks a check distance written with a decimal comma. Converting to inches leaves the text
 * unchanged, no properties object is created, and the static CheckDistance keeps its earlier
 * value.
 */
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using PcDmisDispatcher;
using Xunit;

namespace PcDmisDispatcher.Tests
{
    /// <summary>
    /// The machine settings an instruction's parameters carry (JSON text, read with the invariant culture).
    /// </summary>
    public class InstructionPropertiesTests
    {
        [Fact]
        public void CheckDistanceWithADecimalCommaIsLeftAsItIs()
        {
            // CheckDistance is static, so it is set to 0 first. Reading 0 afterwards shows the
            // comma text did not overwrite it.
            InstructionProperties.CheckDistance = 0;
            var instruction = new SdcMoveToSafePosition
            {
                AdditionalParameters = new Dictionary<string, string> { { InstructionProperties.CheckDistanceKey, "2,5" } }
            };

            InstructionProperties.ToInch(instruction, true);
            Assert.Equal("2,5", instruction.AdditionalParameters[InstructionProperties.CheckDistanceKey]);
            // For the comma text, CreateInstructionProperties gives null instead of a properties
            // object.
            Assert.Null(InstructionProperties.CreateInstructionProperties(instruction));
            Assert.Equal(0, InstructionProperties.CheckDistance);
        }
    }
}
