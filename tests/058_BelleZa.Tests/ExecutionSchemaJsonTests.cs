/*
 * Round-trips schema objects through JsonConvert. The first test uses an execution request with
 * its calibration set and command history. The second uses a list of tracking records typed only
 * by their base class, and it registers factories with SdcTypeConverter before reading, because
 * the records are built from their JSON through constructors.
 */
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using Newtonsoft.Json.Linq;
using Xunit;

namespace Oreo.Schema.V1012.Tests
{
    public class ExecutionSchemaJsonTests
    {
        /// <summary>
        /// One machine reference is shared by every object in both tests, so values read back can
        /// be compared with it directly.
        /// </summary>
        private static readonly SdcMachineAssembly__Ref Machine = new SdcMachineAssembly__Ref("22222222-2222-2222-2222-222222222222");

        [Fact]
        public void ExecutionRequestWithItsCalibrationRequestsRoundTrips()
        {
            var request = new ExecutionRequest {
                ExecutionRequestRef = new ExecutionRequest__Ref("66666666-6666-6666-6666-666666666666"),
                CurrentStatus = ExecutionRequestStatus.Queued,
                MetILRoutineRef = new SdcMetILRoutine__Ref("11111111-1111-1111-1111-111111111111"),
                MachineAssembly = Machine,
                MetILInstruction = new SdcMoveAbsolute { ToolEndIndex = 3 },
                CalibrationRequestSet = new CalibrationRequestSet { MachineAssembly = Machine },
            };
            request.CalibrationRequestSet.CalibrationRequests.Add(new CalibrationRequest {
                AssemblyRef = new SdcAssembly__Ref("77777777-7777-7777-7777-777777777777"),
                Parameters = { ["sphereDiameter"] = 25.4f },
            });
            request.CommandHistory.Add(new CommandHistory {
                Time = new SdcDateTime { TimestampMs = 1700000000000 }, ExecutionRequestStatus = ExecutionRequestStatus.Executing });

            var read = JsonConvert.DeserializeObject<ExecutionRequest>(JsonConvert.SerializeObject(request));

            // The request reference comes back as ExecutionId, a Guid. Other references print as a
            // kind prefix, a colon and the GUID, for example "METILROUTINE:" followed by the
            // routine's id.
            Assert.Equal(new System.Guid("66666666-6666-6666-6666-666666666666"), read.ExecutionId);
            Assert.Equal(ExecutionRequestStatus.Queued, read.CurrentStatus);
            Assert.Equal("METILROUTINE:11111111-1111-1111-1111-111111111111", read.MetILRoutineRef.AsString);
            // The instruction comes back as its concrete SdcMoveAbsolute type, and ToolEndIndex is
            // unsigned, hence 3u.
            Assert.Equal(3u, Assert.IsType<SdcMoveAbsolute>(read.MetILInstruction).ToolEndIndex);
            Assert.Equal(Machine, read.CalibrationRequestSet.MachineAssembly);
            var calibration = Assert.Single(read.CalibrationRequestSet.CalibrationRequests);
            Assert.Equal("ASSEMBLY:77777777-7777-7777-7777-777777777777", calibration.AssemblyRef.AsString);
            // Parameters is a float-valued dictionary keyed by name, and its entry survives the
            // round trip unchanged.
            Assert.Equal(25.4f, calibration.Parameters["sphereDiameter"]);
            var history = Assert.Single(read.CommandHistory);
            Assert.Equal(ExecutionRequestStatus.Executing, history.ExecutionRequestStatus);
            // TimestampMs reads back as a double, hence the comparison with 1700000000000d.
            Assert.Equal(1700000000000d, history.Time.TimestampMs);
        }

        [Fact]
        public void TrackingRecordsRoundTripAsTheirOwnKinds()
        {
            // The records have no parameterless constructor; the schema reader builds them through
            // its registered factories and fills the rest from the JSON.
            SdcTypeConverter.RegisterType<FirILRequestCreateRecord, FirILRequestCreateRecord>(
                "Oreo.Schema.V1012.FirILRequestCreateRecord", json => new FirILRequestCreateRecord(Read(json)));
            // Each registration maps a type name string to a factory that receives the record's
            // JObject. The factory builds the record from the machine reference that Read
            // extracts.
            SdcTypeConverter.RegisterType<FirILStepListTaskStalls, FirILStepListTaskStalls>(
                "Oreo.Schema.V1012.FirILStepListTaskStalls", json => new FirILStepListTaskStalls(Read(json)));
            var records = new List<FirILTrackingRecord> {
                new FirILRequestCreateRecord(Machine, 12, "Bore check"),
                new FirILStepListTaskStalls(Machine, 12, 4, new List<string> { "probe", "move" }),
            };

            var read = JsonConvert.DeserializeObject<List<FirILTrackingRecord>>(JsonConvert.SerializeObject(records));

            var created = Assert.IsType<FirILRequestCreateRecord>(read[0]);
            Assert.Equal((12, "Bore check"), (created.RequestId, created.Name));
            Assert.Equal(Machine, created.MachineAssemblyRef);
            // The Timestamp comes back equal to the original, even though the factory builds the
            // record with a new constructor call.
            Assert.Equal(records[0].Timestamp, created.Timestamp);
            var stalls = Assert.IsType<FirILStepListTaskStalls>(read[1]);
            Assert.Equal(4, stalls.StepListId);
            Assert.Equal(new[] { "probe", "move" }, stalls.TaskNames);
        }

        /// <summary>
        /// Read takes the "machineAssemblyRef" property from a record's JSON and converts it to a
        /// machine reference for the factories.
        /// </summary>
        private static SdcMachineAssembly__Ref Read(JObject json) => json["machineAssemblyRef"].ToObject<SdcMachineAssembly__Ref>();
    }
}
