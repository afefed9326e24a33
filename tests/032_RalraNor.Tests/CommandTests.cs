/*
 * Creates commands through the helper library's wrappers in programs obtained from Host and checks
 * what lands in the program. It looks at the command's type, ID and fields, the commands a block
 * spreads over, and what a fresh wrapper reads back. A theory runs the same create-then-read check
 * over several wrapper kinds, using ElementFactory to pick the reader from the command type. The
 * other tests cover a tolerance command, an alignment block that is later rewritten shorter,
 * flow-control and subroutine commands, and a move set read back from the saved program file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Xunit;
using PCDLRN;
using PcdmisAutomationHelper.GeoTolCommands;
using PcdmisAutomationHelper.ToolkitCommands;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Comment = RalraNor.PcdmisAutomationHelper.ClassLibrary.Comment;
using MoveTypeEnum = PcdmisAutomationHelper.ToolkitCommands.MoveTypeEnum;

namespace RalraNor.Tests
{
    /// <summary>The per-command wrappers: each creates its command in a part program and reads it back.</summary>
    public class CommandTests
    {
        /// <summary>Wrappers of several command kinds, each with values of its own.</summary>
        public static IEnumerable<object[]> Wrappers()
        {
            yield return new object[] { new Comment("C9", CommentTypesEnum.PCD_COMMENT_INPUT, "Serial number?", inOutputReport: true) };
            yield return new object[] { new Move { Type = MoveType.MOVE_POINT, Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL, Point = new Point(1.5, -2, 300) } };
            yield return new object[] { new MoveSpeed { Speed = 55 } };
            yield return new object[] { new DisplayPrecision { Precision = 3 } };
            yield return new object[] { new FileIOCommand { FileIOCommandType = FileIOCommandTypeEnum.WRITELINE, FilePointer = "FPTR", Text = "\"X=\"+V1" } };
            yield return new object[] { new LegacyDistance { ID = "D7", Feat1 = "PNT1", Feat2 = "PLN2" } };
            yield return new object[] { new ConstructedCircle { ID = "CIR9", TheoDiameter = 12.5, ConstructedMethod = new CircleBestFitMethod() } };
            yield return new object[] { new Case { Expression = "V1==2" } };
            yield return new object[] { new TableFormat() };
        }

        [Theory]
        [MemberData(nameof(Wrappers))]
        public void AWrapperReadsBackTheCommandItCreates(Element element)
        {
            PartProgram program = Host.NewProgram("wrappers.prg");
            Command cmd = element.CreateCommand(program);

            // The factory chooses the reader from the command's type, so a wrapper whose command
            // maps to a different class fails here before any field is read.
            Element read = ElementFactory.getInstance().createElement(cmd.Type);
            Assert.Equal(element.GetType(), read.GetType());
            Assert.True(read.fromPcdmisCommand(cmd));
            // The read wrapper must compare equal to the one that created the command.
            Assert.Equal(0, read.CompareTo(element));
        }

        [Fact]
        public void AGeoTolCreatesItsToleranceCommand()
        {
            PartProgram program = Host.NewProgram("geotol.prg");
            var circularity = new GeoTolCircularity
            {
                StandardType = StandardType.ASME, ID = "FCF1", RefIDs = new List<string> { "CIR1" },
                Segment1Tolerance = 0.02, FormTolerance1 = 0.02, EnableDFOutput = true
            };
            // The ASME standard makes the wrapper create an ASME tolerance command, whose
            // reference at index 1 is CIR1.
            Command cmd = circularity.CreateCommand(program);

            Assert.Equal(OBTYPE.ASME_TOLERANCE_COMMAND, cmd.Type);
            Assert.Equal("FCF1", cmd.ID);
            Assert.Equal("CIR1", cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1));
            var read = new GeoTolCircularity();
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(0.02, read.FormTolerance1);
            Assert.True(read.EnableDFOutput);
        }

        [Fact]
        public void AnAlignmentBlockIsCreatedReadBackAndRewritten()
        {
            PartProgram program = Host.NewProgram("align.prg");
            var alignment = new Alignment { ID = "A1" };
            alignment.AlignActions.Add(new AlignByLevel(AxisType.ZPLUS, "pln1"));
            alignment.AlignActions.Add(new AlignByRotate(AxisType.XPLUS, AxisType.ZPLUS, "lin1"));
            // One wrapper spreads over four commands: a header, one command per action in order,
            // and an end command.
            Command start = alignment.CreateCommand(program);

            Assert.Equal(new[] { OBTYPE.START_ALIGN, OBTYPE.LEVEL_ALIGN, OBTYPE.ROTATE_ALIGN, OBTYPE.END_ALIGN }, Types(program));
            // Commands.Item counts from 1, so item 2 is the level command; its reference, given as
            // "pln1", is stored as "PLN1".
            Assert.Equal("PLN1", program.Commands.Item(2).GetText(ENUM_FIELD_TYPES.REF_ID, 0));
            var read = new Alignment();
            Command header = program.Commands.Item(1);
            Assert.True(read.fromPcdmisCommand(header));
            Assert.Equal(OBTYPE.START_ALIGN, header.Type);
            Assert.Equal(0, read.CompareTo(alignment));

            // Removing the rotate action and rewriting through the header must delete that command
            // from the program while the header keeps its ID.
            read.AlignActions.RemoveAt(1);
            Assert.True(read.toPcdmisCommand(ref header));
            Assert.Equal(new[] { OBTYPE.START_ALIGN, OBTYPE.LEVEL_ALIGN, OBTYPE.END_ALIGN }, Types(program));
            Assert.Equal("A1", header.ID);
        }

        /// <summary>
        /// The types of all commands, in program order.
        /// </summary>
        static OBTYPE[] Types(PartProgram program)
        {
            var types = new List<OBTYPE>();
            foreach (Command c in program.Commands) types.Add(c.Type);
            return types.ToArray();
        }

        [Fact]
        public void AnElseIfBuiltFromItsCommandKeepsItsCondition()
        {
            var elseIf = new ElseIf { Expression = "V1<0" };
            // The ElseIf constructor that takes a command reads the expression back in.
            Assert.Equal(0, new ElseIf(elseIf.CreateCommand(Host.NewProgram("flow.prg"))).CompareTo(elseIf));
        }

        [Fact]
        public void ASubroutineKeepsItsArguments()
        {
            PartProgram program = Host.NewProgram("flow.prg");
            var sub = new SubRoutine { SubRoutineName = "HOLE" };
            sub.Arguments.Add(new SubRoutineArgument { DestExpression = "D", SrcExpression = "10", Description = "diameter" });
            sub.Arguments.Add(new SubRoutineArgument { DestExpression = "N", SrcExpression = "8", Description = "hits" });
            Command cmd = sub.CreateCommand(program);

            var read = new SubRoutine();
            Assert.True(read.fromPcdmisCommand(cmd));
            // Both arguments must come back, and the whole subroutine must compare equal to the
            // one written.
            Assert.Equal(2, read.Arguments.Count);
            Assert.Equal(0, read.CompareTo(sub));
        }

        [Fact]
        public void AMoveSetIsInsertedAsItsToolkitCommandAndReadBackFromTheSavedFile()
        {
            PartProgram program = Host.NewProgram("moveset.prg");
            var moves = new MoveSet { ID = "MOVESET1" };
            moves.MoveList.Add(new MovePoint(MoveTypeEnum.MovePoint, 0, 0, 100));
            moves.MoveList.Add(new MovePoint(MoveTypeEnum.MovePoint, 50, 0, 100));
            moves.CreateCommand(program);
            // Save and Close come before the file is read, so the checks below run on the saved
            // file.
            program.Save();
            program.Close();

            string text = File.ReadAllText(program.FullName);
            // The saved text must contain this exact CreationGuid line.
            Assert.Contains(".CreationGuid c89c7619-a2b4-4e25-af6f-2f0d2d226427", text);
            // The file is reopened through Host.App and its first command is read as the move set.
            Command saved = Host.App.PartPrograms.Open(program.FullName, "").Commands.Item(1);
            var read = new MoveSet();
            Assert.True(read.fromPcdmisCommand(saved));
            Assert.Equal("MOVESET1", read.ID);
            Assert.Equal(0, read.CompareTo(moves));
        }
    }
}
