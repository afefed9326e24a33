/*
 * Feeds JSON text from the Data folder and inline strings to ConverterFromJson and checks the
 * objects it builds: a routine with its references, one absolute move and runtime estimates; an
 * analysis document with a datum and a tolerance; a probe-to-tool map from a key/value array; a
 * machine map from a plain object; and the message type of a trace log entry. Malformed routine or
 * analysis text gives null, and ConvertToMetilObject throws instead when its second argument is
 * true; a bad probe list gives null and a bad trace entry an empty string.
 */
using System;
using System.IO;
using BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using Xunit;

namespace JsonConverterFromStream.Tests
{
    public class ConverterFromJsonTests
    {
        /// <summary>
        /// The path is relative to the current directory, so the Data files must be found from
        /// where the test runner starts.
        /// </summary>
        private static string Data(string name) => File.ReadAllText(Path.Combine("Data", name));

        [Fact]
        public void MetilTextGivesTheRoutineWithItsReferencesAndEstimates()
        {
            // true asks for an exception on a parse error instead of null, so a broken
            // routine.json fails here with the converter's own error.
            var routine = ConverterFromJson.ConvertToMetilObject(Data("routine.json"), true);

            Assert.Equal("Bore check", routine.Name);
            Assert.Equal("METILROUTINE:11111111-1111-1111-1111-111111111111", routine.MetILRoutineRef.AsString);
            Assert.Equal(new Guid("22222222-2222-2222-2222-222222222222"), routine.MachineAssembly.AsGuid);
            // CreationTime is cast to SdcDateTime, so this fails if the converter builds another
            // type for it.
            Assert.Equal(1700000000000d, ((SdcDateTime)routine.CreationTime).TimestampMs);
            var move = Assert.IsType<SdcMoveAbsolute>(Assert.Single(routine.Instructions));
            Assert.Equal(1u, move.ToolEndIndex);
            Assert.Equal(10.5, move.Destination.X);
            Assert.Equal(1, routine.RuntimeEstimates.TotalInstructionCount);
            var probe = Assert.Single(routine.RuntimeEstimates.Probes);
            Assert.Equal("T1A0B0", probe.Name);
            Assert.Equal("TOOLASSEMBLY:44444444-4444-4444-4444-444444444444", probe.ToolAssemblyRef.AsString);
        }

        [Fact]
        public void AnalysisTextGivesTheAnalysisDocument()
        {
            var document = ConverterFromJson.ConvertToAnalysisDocumentObject(Data("analysis.json"), true);

            Assert.Equal("METILROUTINE:11111111-1111-1111-1111-111111111111", document.MetILRoutine.AsString);
            var datum = Assert.IsType<SdcASMEDatum>(Assert.Single(document.Datums));
            Assert.Equal("A", datum.Name);
            Assert.Equal(0.05, Assert.Single(document.PlusMinusDistanceTolerances).UpperLimit);
        }

        [Fact]
        public void ProbeListTextGivesAProbeToToolMap()
        {
            // An array of Key/Value objects, the shape a serialized list of key-value pairs takes,
            // becomes a dictionary keyed by Key.
            var probes = ConverterFromJson.ConvertToProbeList("[{\"Key\":\"T1A0B0\",\"Value\":\"TOOL1\"},{\"Key\":\"T2A90B0\",\"Value\":\"TOOL2\"}]");

            Assert.Equal(2, probes.Count);
            Assert.Equal("TOOL2", probes["T2A90B0"]);
        }

        [Fact]
        public void MachineListTextGivesANameMap()
        {
            // Here the map is a plain JSON object, property name to value, unlike the array form
            // of the probe list.
            var machines = ConverterFromJson.ConvertToMachineList("{\"CMM-1\":\"MACHINEASSEMBLY:2\",\"CMM-2\":\"MACHINEASSEMBLY:3\"}");

            Assert.Equal("MACHINEASSEMBLY:3", machines["CMM-2"]);
        }

        /// <summary>
        /// discriminator wins over $type when both are present; $type alone is used otherwise; no
        /// Data, no type property or truncated text gives an empty string rather than an exception.
        /// </summary>
        [Theory]
        [InlineData("{\"Data\":{\"discriminator\":\"RoutineStarted\",\"$type\":\"Other\"}}", "RoutineStarted")]
        [InlineData("{\"Data\":{\"$type\":\"RoutineFinished\"}}", "RoutineFinished")]
        [InlineData("{\"Data\":{\"name\":\"x\"}}", "")]
        [InlineData("{\"Other\":{}}", "")]
        [InlineData("{\"Data\":", "")]
        public void TraceLogGivesTheMessageType(string text, string expected)
        {
            Assert.Equal(expected, ConverterFromJson.parseTraceLog(text));
        }

        /// <summary>
        /// Truncated JSON, the literal null, and an object whose $type names a routine version the
        /// converter refuses all give null from both converters without the flag.
        /// </summary>
        [Theory]
        [InlineData("{\"name\":")]
        [InlineData("null")]
        [InlineData("{\"$type\":\"lanrefen.metr.metil:MetILRoutine-9.0.0\"}")]
        public void MalformedRoutineGivesNullOrThrowsWhenAsked(string text)
        {
            Assert.Null(ConverterFromJson.ConvertToMetilObject(text));
            Assert.Null(ConverterFromJson.ConvertToAnalysisDocumentObject(text));
            Assert.ThrowsAny<Exception>(() => ConverterFromJson.ConvertToMetilObject(text, true));
        }

        /// <summary>
        /// Two entries with the same key, and an object instead of an array, both give null rather
        /// than a map or an exception.
        /// </summary>
        [Theory]
        [InlineData("[{\"Key\":\"T1\",\"Value\":\"A\"},{\"Key\":\"T1\",\"Value\":\"B\"}]")]
        [InlineData("{\"T1\":\"A\"}")]
        public void BadProbeListGivesNull(string text)
        {
            Assert.Null(ConverterFromJson.ConvertToProbeList(text));
        }
    }
}
