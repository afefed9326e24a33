/*
 * Checks that AlignmentsDispatcher turns a StaticAlignment entry point, carried as JSON text in an
 * instruction's parameters, into a RecallAlignment. The alignment holds the offset as Translation
 * and the nine matrix values as Rotation, and takes an ID from a counter that ResetCounter
 * restarts.
 */
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using PcDmisDispatcher;
using PcDmisDispatcher.Alignments;
using Xunit;

namespace PcDmisDispatcher.Tests
{
    /// <summary>
    /// Static alignments of a plan: an offset and a row-major matrix, both JSON text as every parameter.
    /// </summary>
    public class AlignmentsDispatcherTests
    {
        /// <summary>
        /// Every parameter value is JSON text, so the entry-point name keeps its quotes.
        /// </summary>
        static SdcMoveToSafePosition StaticAlignment(string offset, string rowMajorValues)
        {
            return new SdcMoveToSafePosition
            {
                AdditionalParameters = new Dictionary<string, string>
                {
                    { "EntryPointName", "\"StaticAlignment\"" },
                    { "Offset", offset },
                    { "RowMajorValues", rowMajorValues }
                }
            };
        }

        [Fact]
        public void StaticAlignmentRecallsItsOffsetAndMatrixUnderItsOwnName()
        {
            // The counter is static and shared, so it is reset first. After the reset the first
            // alignment is aln1 and the next is aln2.
            AlignmentsDispatcher.ResetCounter();
            var first = (RecallAlignment)AlignmentsDispatcher.CreateAlignment(
                StaticAlignment("{ \"X\": 10, \"Y\": 0, \"Z\": 2.5 }", "[0, -1, 0, 1, 0, 0, 0, 0, 1]"), new List<string>());
            var second = (RecallAlignment)AlignmentsDispatcher.CreateAlignment(
                StaticAlignment("{ \"X\": 0, \"Y\": 5, \"Z\": 0 }", "[1, 0, 0, 0, 1, 0, 0, 0, 1]"), new List<string>());

            // The offset's X, Y and Z become Translation in that order, and the row-major list is
            // kept unchanged as Rotation.
            Assert.Equal(new List<double> { 10, 0, 2.5 }, first.Translation);
            Assert.Equal(new List<double> { 0, -1, 0, 1, 0, 0, 0, 0, 1 }, first.Rotation);
            Assert.Equal("aln1", first.ID);
            Assert.Equal("aln2", second.ID);
        }
    }
}
