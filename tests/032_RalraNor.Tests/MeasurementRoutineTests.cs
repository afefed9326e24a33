/*
 * Reads the sample part program into a MeasurementRoutine and checks its elements in file order,
 * lookups by element ID and by type, and a round trip in which the routine is written into a new
 * program, saved, reopened and compared. The second test uses the copy constructor and compareTo:
 * equal routines compare as 0, while a changed coordinate or a moved element gives -1. Both tests
 * open a temporary copy made by Host, not the file in TestData itself.
 */
using System;
using System.IO;
using System.Linq;
using Xunit;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace RalraNor.Tests
{
    public class MeasurementRoutineTests
    {
        [Fact]
        public void ReadsAPartProgramFiltersItAndWritesItBackIntoANewOne()
        {
            var routine = new MeasurementRoutine(Host.OpenCopy("sample.prg"));

            // The expected list fixes the order as well as the types, so this fails if the reader
            // skips, merges or reorders commands.
            Assert.Equal(new[] { typeof(Comment), typeof(Alignment), typeof(Move), typeof(TraceField), typeof(IfGoTo), typeof(Comment),
                typeof(Label), typeof(DisplayPrecision), typeof(LegacyDistance) }, routine.Elements.Select(e => e.GetType()));
            Assert.Equal("Load the bracket", ((Comment)routine.filterByElementID("C1")[0]).CommentExpr);
            Assert.Equal(2, routine.filterByType(typeof(Comment)).Count);
            var trace = (TraceField)routine.filterByType(typeof(TraceField))[0];
            Assert.Equal(new[] { "Anna", "Ben" }, trace.ValueOptions);
            var distance = (LegacyDistance)routine.filterByElementID("DIST1")[0];
            Assert.Equal(25, distance.Tolerances.Nominal);
            Assert.Equal("CIR2", distance.Feat2);
            // The first align action of A1 must be a level step; the cast throws
            // InvalidCastException if the reader builds another action type.
            Assert.Equal("PLN1", ((AlignByLevel)((Alignment)routine.filterByElementID("A1")[0]).AlignActions[0]).FeatureLeveledTo);

            string written = Host.TempFile("written.prg");
            var program = routine.createPartProgram(Host.App, written, UnitTypeEnum.MM, "", "");
            program.Save();

            // The text is read only after Save, and each check looks for a field name, a number
            // and a value as they appear in the saved file.
            string text = File.ReadAllText(written);
            Assert.Contains("COMMENT_FIELD 1 Load the bracket", text);
            Assert.Contains("SRC_EXPR 0 V1>0", text);
            Assert.Contains("TRACE_VALUE_OPTION 2 Ben", text);
            Assert.Contains("REF_ID 2 CIR2", text);
            Assert.Contains("COMMAND LEVEL_ALIGN", text);
            // The written program is closed before the same path is opened again to build the
            // routine that is compared.
            program.Close();
            var reread = new MeasurementRoutine(Host.App.PartPrograms.Open(written, ""));
            Assert.Equal(0, reread.compareTo(routine));
        }

        [Fact]
        public void CompareToFindsAChangedOrReorderedElement()
        {
            var routine = new MeasurementRoutine(Host.OpenCopy("sample.prg"));
            // The edit below may change only the copy, so the copy constructor must not share
            // element objects with routine, which stays the reference.
            var copy = new MeasurementRoutine(routine);
            Assert.Equal(0, copy.compareTo(routine));

            ((Move)copy.Elements[2]).Point.Z = 51;
            // -1 here only means the routines differ; Z = 51 must differ from the move's Z in
            // sample.prg.
            Assert.Equal(-1, copy.compareTo(routine));

            var reordered = new MeasurementRoutine(routine);
            var first = reordered.Elements[0];
            reordered.Elements.RemoveAt(0);
            reordered.Elements.Add(first);
            // Moving the first element to the end keeps the same elements in a new order, which
            // compareTo must also report as a difference.
            Assert.Equal(-1, reordered.compareTo(routine));
        }
    }
}
