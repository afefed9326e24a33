/*
 * Writes single wrappers (a cone circle, a key-in dimension, a location and moves) to programs
 * from Host. Each test checks either the created command or a wrapper read back from it, in two
 * tests through a constructor that takes the command.
 */
using System;
using Xunit;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace RalraNor.Tests
{
    /// <summary>Elements of the object model written to a part program, read back or cloned.</summary>
    public class ElementReadWriteTests
    {
        [Fact]
        public void AClonedConeCircleKeepsItsIdAndTraceExpression()
        {
            var circle = new ConstructedCircle { ID = "CIR3", Type = ConstructedCircleTypeEnum.CONST_CONE_CIRCLE,
                ConstructedMethod = new CircleConeMethod { RefId = "CIR3", TraceValueExpression = "V1/2" } };
            // The clone, not the original, is created, so ID and trace expression must survive
            // Clone; the expression is read with GetExpression as the text V1/2.
            Command cmd = ((ConstructedCircle)circle.Clone()).CreateCommand(Host.NewProgram("cone.prg"));

            Assert.Equal("CIR3", cmd.ID);
            Assert.Equal("V1/2", cmd.GetExpression(ENUM_FIELD_TYPES.TRACE_VALUE, 0));
        }

        [Fact]
        public void AKeyInDimensionIsReadBackFromItsCommand()
        {
            var keyIn = new DimensionalKeyIn { ID = "KEY1", MeasuredValue = 4.98 };
            keyIn.Tolerances.Nominal = 5;
            keyIn.Tolerances.Plus = 0.05;
            // Nominal 5, plus 0.05 and measured 4.98 are read back through the constructor that
            // takes the command.
            var read = new DimensionalKeyIn(keyIn.CreateCommand(Host.NewProgram("keyin.prg")));

            Assert.Equal(5, read.Tolerances.Nominal);
            Assert.Equal(0.05, read.Tolerances.Plus);
            Assert.Equal(4.98, read.MeasuredValue);
        }

        [Fact]
        public void ALocationReadsBackItsTAxis()
        {
            PartProgram program = Host.NewProgram("location.prg");
            var location = new LegacyLocation { ID = "LOC1", Feat1 = "PNT1" };
            location.AxesOutput.Add(new LegacyDimensionLocationAxisInfo("T", LegacyDimensionLocationAxisTypeEnum.T) { PlusTol = 0.1, MinusTol = 0.1 });
            Command start = location.CreateCommand(program);
            // The results the host fills in when the program runs
            foreach (ENUM_FIELD_TYPES result in new[] { ENUM_FIELD_TYPES.DIM_MEASURED, ENUM_FIELD_TYPES.DIM_DEVIATION, ENUM_FIELD_TYPES.DIM_OUTTOL })
                program.Commands.Item(2).PutText("0.02", result, 0);

            // Item(2) is the command after the location's first one. Its three result fields were
            // filled with 0.02 before reading, and the single T axis must still come back with its
            // 0.1 tolerance.
            var read = new LegacyLocation(start);
            Assert.Single(read.AxesOutput);
            Assert.Equal(LegacyDimensionLocationAxisTypeEnum.T, read.AxesOutput[0].Type);
            Assert.Equal(0.1, read.AxesOutput[0].PlusTol);
        }

        [Fact]
        public void AClearPointMoveAndANewMoveAllAreWritten()
        {
            PartProgram program = Host.NewProgram("moves.prg");
            Assert.Equal(OBTYPE.MOVE_ALL, new Move { Type = MoveType.MOVE_ALL }.CreateCommand(program).Type);

            var clearPoint = new Move();
            // A clear-point command added directly is read into a plain Move. Creating from that
            // Move must give the same command type, and its Type must match.
            Assert.True(clearPoint.fromPcdmisCommand(program.Commands.Add(OBTYPE.MOVE_CLEARPOINT, true)));
            Assert.Equal(OBTYPE.MOVE_CLEARPOINT, clearPoint.CreateCommand(program).Type);
            Assert.Equal(MoveType.MOVE_CLEARPOINT, clearPoint.Type);
        }
    }
}
