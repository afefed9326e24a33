/*
 * Checks how GeoTol wrappers read the standard and the local size option from a bare tolerance
 * command the test fills in by hand.
 */
using Xunit;
using PCDLRN;
using PcdmisAutomationHelper.GeoTolCommands;

namespace RalraNor.Tests
{
    /// <summary>The rules the GeoTol commands rest on: the standard and the local size option as the command holds them.</summary>
    public class GeoTolRuleTests
    {
        [Theory]
        [InlineData(OBTYPE.ISO_TOLERANCE_COMMAND, 1, StandardType.ISO)]
        [InlineData(OBTYPE.ASME_TOLERANCE_COMMAND, 2, StandardType.ASME)]
        public void TheStandardToggleGivesTheStandardAndGuardsTheCommandType(OBTYPE type, int toggle, StandardType standard)
        {
            Command cmd = Host.NewProgram("standard.prg").Commands.Add(type, true);
            // Toggle 1 on an ISO command reads as ISO, and toggle 2 on an ASME command reads as
            // ASME.
            cmd.SetToggleString(toggle, ENUM_FIELD_TYPES.STANDARD, 0);

            var geoTol = new GeoTol();
            Assert.True(geoTol.fromPcdmisCommand(cmd));
            Assert.Equal(standard, geoTol.StandardType);
            Assert.True(geoTol.toPcdmisCommand(ref cmd));

            Command other = cmd.Parent.Add(type == OBTYPE.ISO_TOLERANCE_COMMAND ? OBTYPE.ASME_TOLERANCE_COMMAND : OBTYPE.ISO_TOLERANCE_COMMAND, true);
            // The same wrapper must refuse to write into a command of the other tolerance type,
            // returning false.
            Assert.False(geoTol.toPcdmisCommand(ref other));
        }

        [Theory]
        [InlineData("YES", "CIRCULAR_ELEMENTS", LocalSizeOption.CircularElements)]
        [InlineData("YES", "OPPOSED_POINTS", LocalSizeOption.OpposedPoints)]
        [InlineData("NO", "CIRCULAR_ELEMENTS", null)]
        public void TheLocalSizeOptionIsReadFromItsText(string showOptions, string option, LocalSizeOption? expected)
        {
            Command cmd = Host.NewProgram("size.prg").Commands.Add(OBTYPE.ISO_TOLERANCE_COMMAND, true);
            cmd.PutTextEx(showOptions, ENUM_FIELD_TYPES.SHOW_OPTIONS, 0, "SIZE");
            cmd.PutTextEx(option, ENUM_FIELD_TYPES.LOCAL_SIZE_OPTION, 0, "SIZE");

            var size = new GeoTolSize();
            // With SHOW_OPTIONS YES the option text maps to its enum value; with NO the option
            // stays null even though its text is set.
            size.FromCommand(cmd);
            Assert.Equal(expected, size.LocalSizeOption);
        }
    }
}
