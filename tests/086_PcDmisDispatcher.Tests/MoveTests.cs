/*
 * Checks moves against the commands of a fresh part program. A move written with CreateCommand and
 * read back through the Move(Command) constructor keeps its type and point, and reading it leaves
 * the command's Marked state alone. A clear-point move creates the matching command type.
 */
using System;
using System.IO;
using PCDLRN;
using PcDmisDispatcher.Moves;
using MoveType = RalraNor.PcdmisAutomationHelper.ClassLibrary.MoveType;
using Xunit;

namespace PcDmisDispatcher.Tests
{
    /// <summary>
    /// Moves written to and read from the commands of a part program of the PCDLRN stand-in.
    /// </summary>
    public class MoveTests
    {
        /// <summary>
        /// Each program sits in its own GUID-named temporary folder, and each caller closes it in
        /// finally.
        /// </summary>
        static PartProgram NewProgram()
        {
            string dir = Path.Combine(Path.GetTempPath(), "086_PcDmisDispatcher.Tests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return new Application().PartPrograms.Add(Path.Combine(dir, "Moves.prg"), UNITTYPE.MM, "", "");
        }

        [Fact]
        public void ReadingAMoveLeavesTheCommandAsItIs()
        {
            PartProgram part = NewProgram();
            try
            {
                Command cmd = new Move { Type = MoveType.MOVE_POINT, Point = new Features.Point(1, 2, 3) }.CreateCommand(part);
                // Unmarking the command first lets the test see whether reading changes Marked.
                // The move read from the unmarked command reports Disabled.
                cmd.Marked = false;

                var read = new Move(cmd);
                Assert.False(cmd.Marked);
                Assert.True(read.Disabled);
                Assert.Equal(MoveType.MOVE_POINT, read.Type);
                // The Y of point (1, 2, 3) comes back as 2.
                Assert.Equal(2, read.Point.Y);
            }
            finally
            {
                part.Close();
            }
        }

        [Fact]
        public void ClearPointMoveKeepsItsType()
        {
            PartProgram part = NewProgram();
            try
            {
                var move = new Move { Type = MoveType.MOVE_CLEARPOINT };
                Command cmd = move.CreateCommand(part);
                // The command gets the clear-point type, and creating it does not change the
                // move's own Type.
                Assert.Equal(OBTYPE.COMMAND_TYPE_MOVE_CLEARPOINT, cmd.Type);
                Assert.Equal(MoveType.MOVE_CLEARPOINT, move.Type);
            }
            finally
            {
                part.Close();
            }
        }
    }
}
