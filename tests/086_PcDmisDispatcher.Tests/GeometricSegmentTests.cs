/*
 * Checks that a position segment with two reference datums writes each datum's own material
 * condition into an ASME tolerance command. The command lives in a part program created in a fresh
 * temporary folder and closed afterwards.
 */
using System;
using System.Collections.Generic;
using System.IO;
using PCDLRN;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.GDT;
using Xunit;

namespace PcDmisDispatcher.Tests
{
    /// <summary>
    /// A feature control frame's segment written to a tolerance command of the PCDLRN stand-in.
    /// </summary>
    public class GeometricSegmentTests
    {
        [Fact]
        public void EachReferenceDatumKeepsItsOwnMaterialCondition()
        {
            // A GUID-named folder for each run keeps this program file apart from the files of
            // other tests.
            string dir = Path.Combine(Path.GetTempPath(), "086_PcDmisDispatcher.Tests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            PartProgram part = new Application().PartPrograms.Add(Path.Combine(dir, "Frame.prg"), UNITTYPE.MM, "", "");
            try
            {
                Command cmd = part.Commands.Add(OBTYPE.ASME_TOLERANCE_COMMAND, true);
                var segment = new GeometricSegment(0)
                {
                    SegmentType = ToleranceCommandSegmentType.Position,
                    MainValue = 0.1,
                    RefDatumsIds = new List<string> { "A", "B" },
                    RefDatumsMaterialCondition = new List<string> { "MMC", "LMC" }
                };

                // ToPcdmisCommand takes the command by ref and reports success as a bool.
                Assert.True(segment.ToPcdmisCommand(ref cmd));
                // Datum A's condition is read from the TOLABM_A field and B's from TOLABM_B, both
                // for segment 1. This pairing follows the shared order of RefDatumsIds and
                // RefDatumsMaterialCondition.
                Assert.Equal("MMC", cmd.GetTextEx(ENUM_FIELD_TYPES.PCDLRN_FT_TOLABM_A, 0, "SEG=1"));
                Assert.Equal("LMC", cmd.GetTextEx(ENUM_FIELD_TYPES.PCDLRN_FT_TOLABM_B, 0, "SEG=1"));
            }
            finally
            {
                // Closing in finally releases the program even when an assertion fails.
                part.Close();
            }
        }
    }
}
