/*
 * Checks that the schema types survive a trip through JSON and that their Clone methods make
 * independent copies. Objects go through the schema's own JsonConvert, which also exposes its
 * JsonSerializerSettings; Newtonsoft's class is always written out in full where it is meant.
 * References are built from bare GUIDs or prefixed strings and come back as "PREFIX:guid" text.
 * Polymorphic members are written with a "$type" token made of namespace, name and version, and
 * that token picks the concrete class on reading. Other tests cover objects read with null
 * collections, SdcDateTime conversion, registering and deregistering types in SdcTypeConverter,
 * and the exception raised for each kind of malformed input.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using Oreo.Schema.V1012.Extensions.MetIL;
using Xunit;

namespace BelleZa.SdcSchema.lanrefen.metr.Tests
{
    public class SchemaJsonTests
    {
        [Fact]
        public void RoutineIsWrittenAndReadBack()
        {
            // Refs are given bare GUIDs here, and the serializer adds the type prefix:
            // "11111111-…" is expected back as "METILROUTINE:11111111-…".
            var routine = new SdcMetILRoutineEx {
                MetILRoutineRef = new SdcMetILRoutine__Ref("11111111-1111-1111-1111-111111111111"),
                Name = "Bore check",
                MachineAssembly = new SdcMachineAssembly__Ref("22222222-2222-2222-2222-222222222222"),
                CreationTime = new SdcDateTime { TimestampMs = 1700000000000 },
            };
            // SdcSparseVector3 sets only X and Z, so Y is left out. The reader must still place Z
            // = -3 in the right slot.
            routine.Instructions.Add(new SdcMoveAbsolute { ToolEndIndex = 2, Destination = new SdcSparseVector3 { X = 1.5, Z = -3 } });
            // RuntimeEstimates and its Probes list are used without being assigned, so the
            // routine's constructor must already create them.
            routine.RuntimeEstimates.Probes.Add(new RuntimeProbeData {
                Name = "T1A0B0", ToolAssemblyRef = new SdcToolAssembly__Ref("44444444-4444-4444-4444-444444444444") });

            string json = JsonConvert.SerializeObject(routine);
            // The instruction list is polymorphic, so each element carries a "$type" token;
            // without it the reader could not bring back an SdcMoveAbsolute.
            Assert.Contains("\"$type\":\"lanrefen.metr.metil.instructions:MoveAbsolute-1.0.0\"", json);
            Assert.Contains("\"machineAssembly\":\"MACHINEASSEMBLY:22222222-2222-2222-2222-222222222222\"", json);

            // The assertions check the object read back rather than the original, so anything
            // dropped in writing or reading fails them.
            var read = JsonConvert.DeserializeObject<SdcMetILRoutineEx>(json);
            Assert.Equal("METILROUTINE:11111111-1111-1111-1111-111111111111", read.MetILRoutineRef.AsString);
            Assert.Equal(routine.MachineAssembly, read.MachineAssembly);
            // The cast shows that CreationTime is declared with a wider type and that the concrete
            // SdcDateTime is restored. The timestamp compares as a double.
            Assert.Equal(1700000000000d, ((SdcDateTime)read.CreationTime).TimestampMs);
            var move = Assert.IsType<SdcMoveAbsolute>(Assert.Single(read.Instructions));
            // ToolEndIndex is unsigned, hence 2u.
            Assert.Equal(2u, move.ToolEndIndex);
            Assert.Equal(-3, move.Destination.Z);
            Assert.Equal("TOOLASSEMBLY:44444444-4444-4444-4444-444444444444",
                         Assert.Single(read.RuntimeEstimates.Probes).ToolAssemblyRef.AsString);
        }

        [Fact]
        public void AnalysisDocumentIsReadAndWrittenBack()
        {
            // The file is read relative to the working directory, so Data/analysis.json must be
            // copied to the test output. It is then written and read again, and only the second
            // read is checked.
            var document = JsonConvert.DeserializeObject<SdcAnalysisDocument>(File.ReadAllText(Path.Combine("Data", "analysis.json")));
            var again = JsonConvert.DeserializeObject<SdcAnalysisDocument>(JsonConvert.SerializeObject(document));

            Assert.Equal(SdcEnum_StandardType__SdcAnalysisDocument.ASME_Y_14_5_2018, again.StandardType);
            Assert.Equal("METILROUTINE:11111111-1111-1111-1111-111111111111", again.MetILRoutine.AsString);
            Assert.Equal("ANALYSISDOCUMENT:55555555-5555-5555-5555-555555555555", again.AnalysisDocumentRef.AsString);
            var datum = Assert.IsType<SdcASMEDatum>(Assert.Single(again.Datums));
            // FeatureIds is compared element by element as a ulong sequence.
            Assert.Equal(new ulong[] { 7 }, datum.FeatureIds);
            var tolerance = Assert.IsType<SdcPlusMinusDistanceTolerance>(Assert.Single(again.PlusMinusDistanceTolerances));
            // A tuple compares nominal, upper and lower limits in one assertion: 40.0, +0.05,
            // -0.05.
            Assert.Equal((40.0, 0.05, -0.05), (tolerance.Nominal, tolerance.UpperLimit, tolerance.LowerLimit));
            Assert.True(tolerance.IsKeyCharacteristic);
            Assert.Equal("P-100", again.AdditionalData["part"]);
        }

        [Fact]
        public void ProbeAndMachineListsAreWrittenAndReadBack()
        {
            // Plain collections also go through the schema serializer: the list keeps its pair
            // order, and the dictionary is compared by contents.
            var probes = new List<KeyValuePair<string, string>> { new("T1A0B0", "TOOLASSEMBLY:4"), new("T2A90B0", "TOOLASSEMBLY:5") };
            var machines = new Dictionary<string, string> { ["CMM-1"] = "MACHINEASSEMBLY:2" };

            var probesRead = JsonConvert.DeserializeObject<List<KeyValuePair<string, string>>>(JsonConvert.SerializeObject(probes));
            var machinesRead = JsonConvert.DeserializeObject<Dictionary<string, string>>(JsonConvert.SerializeObject(machines));

            Assert.Equal(probes, probesRead);
            Assert.Equal(machines, machinesRead);
        }

        [Fact]
        public void ASphereReferenceConvertedFromAFeatureReferenceIsFoundInASet()
        {
            // The set lookup succeeds only if a sphere ref made by explicit conversion from a
            // feature ref with the same GUID is equal to, and hashes like, one built directly.
            var guid = System.Guid.NewGuid();
            var spheres = new HashSet<metr.feature.v1_0_0.SdcSphere__Ref> { new metr.feature.v1_0_0.SdcSphere__Ref(guid) };
            Assert.True(spheres.Contains((metr.feature.v1_0_0.SdcSphere__Ref)new metr.feature.v1_0_0.SdcFeature__Ref(guid)));
        }

        [Fact]
        public void ASamplePointWithNullJointPositionsIsCloned()
        {
            // The JSON gives jointPositions an explicit null, so Clone must copy a null list as
            // null instead of failing. Data [1,2,3] gives 3 at index 2.
            var point = Newtonsoft.Json.JsonConvert.DeserializeObject<metr.meas.v1_0_0.SdcSamplePoint>("{\"point\":{\"data\":[1,2,3]},\"jointPositions\":null}");
            var copy = (metr.meas.v1_0_0.SdcSamplePoint)point.Clone();
            Assert.Null(copy.JointPositions);
            Assert.Equal(3, copy.Point.Data[2]);
        }

        [Fact]
        public void ClonedInstructionsKeepTheirIds()
        {
            // The ref is built from a string that already has a prefix, and AsString is expected
            // to give that string back unchanged after cloning.
            var id = new SdcMetILInstruction__Ref("MANUALPOSITION:33333333-3333-3333-3333-333333333333");
            var clones = new[] {
                new SdcManualPosition { MetILInstructionRef = id }.Clone(), new SdcMoveAbsolute { MetILInstructionRef = id }.Clone(),
                new SdcMeasurePoint { MetILInstructionRef = id }.Clone(), new SdcHome { MetILInstructionRef = id }.Clone() };
            // Clone returns object, so each copy is cast to the instruction interface to read its
            // ref.
            Assert.All(clones, c => Assert.Equal(id.AsString, ((ISdcMetILInstruction)c).MetILInstructionRef.AsString));
        }

        [Fact]
        public void ClonedNodesKeepTheirIds()
        {
            // cg and kg each have their own SdcNode__Ref type. NodeRef is read by reflection
            // because the node classes are mixed in one object array.
            var cgId = new cg.v1_0_0.SdcNode__Ref(System.Guid.NewGuid());
            var kgId = new kg.v1_0_0.SdcNode__Ref(System.Guid.NewGuid());
            var clones = new[] {
                new cg.v1_0_0.SdcUnionNode { NodeRef = cgId }.Clone(), new cg.v1_0_0.SdcBoxNode { NodeRef = cgId }.Clone(),
                new cg.v1_0_0.SdcCapsuleNode { NodeRef = cgId }.Clone(), new cg.v1_0_0.SdcCylinderNode { NodeRef = cgId }.Clone(),
                new cg.v1_0_0.SdcSphereNode { NodeRef = cgId }.Clone() };
            Assert.All(clones, c => Assert.Equal(cgId, c.GetType().GetProperty("NodeRef").GetValue(c)));
            var kgClones = new[] {
                new kg.v1_0_0.SdcEndNode { NodeRef = kgId }.Clone(), new kg.v1_0_0.SdcConnectorNode { NodeRef = kgId }.Clone(),
                new kg.v1_0_0.SdcContainerNode { NodeRef = kgId }.Clone(), new kg.v1_0_0.SdcMountNode { NodeRef = kgId }.Clone(),
                new kg.v1_0_0.SdcLinearJointNode { NodeRef = kgId }.Clone(), new kg.v1_0_0.SdcRotationalJointNode { NodeRef = kgId }.Clone() };
            Assert.All(kgClones, c => Assert.Equal(kgId, c.GetType().GetProperty("NodeRef").GetValue(c)));
        }

        [Fact]
        public void ClonedToolEndsKeepTheirIds()
        {
            var id = new SdcToolComponentEnd__Ref(System.Guid.NewGuid());
            var clones = new[] {
                new SdcLaserStripeEnd { ToolComponentEndRef = id }.Clone(), new SdcStylusSphereEnd { ToolComponentEndRef = id }.Clone(),
                new SdcStylusCylinderEnd { ToolComponentEndRef = id }.Clone(), new SdcStylusDiskEnd { ToolComponentEndRef = id }.Clone() };
            // Each of the four end types must carry ToolComponentEndRef over into its clone with
            // an equal value.
            Assert.All(clones, c => Assert.Equal(id, ((ISdcToolComponentEnd)c).ToolComponentEndRef));
        }

        [Fact]
        public void ADefaultPlasticsWorkspaceIsClonedAndWrittenAndReadBack()
        {
            // Only Name is set, yet LoadCase.DigimatProject is read after clone and round trip.
            // Default construction must therefore create it, and its concrete type must survive
            // the trip.
            var workspace = (ws.rp.v1_0_0.SdcReinforcedPlasticsWorkspace)new ws.rp.v1_0_0.SdcReinforcedPlasticsWorkspace { Name = "w" }.Clone();
            var read = JsonConvert.DeserializeObject<ws.rp.v1_0_0.SdcReinforcedPlasticsWorkspace>(JsonConvert.SerializeObject(workspace));
            Assert.IsType<ws.rp.v1_0_0.SdcDigimatProject>(read.LoadCase.DigimatProject);
        }

        [Fact]
        public void ClonesDoNotShareTheirPointsOrDataSets()
        {
            // Each pair clones an object and then changes a value inside an element of the clone.
            // The originals must still read 1 or "inner", so Clone has to copy list elements and
            // dictionary values, not only the containers.
            var polygon = new mg.v1_0_0.SdcPolygon3 { Points = { new SdcVector3(1, 2, 3) } };
            ((SdcVector3)((mg.v1_0_0.SdcPolygon3)polygon.Clone()).Points[0]).Data[0] = 9;
            var verts = new cg.v1_0_0.SdcPolygon { Verts = { new SdcVector3(1, 2, 3) } };
            ((SdcVector3)((cg.v1_0_0.SdcPolygon)verts.Clone()).Verts[0]).Data[0] = 9;
            var compartmented = new ds.v1_0_0.SdcCompartmented { DataSets = { ["a"] = new ds.v1_0_0.SdcFloat64 { Value = 1 } } };
            ((ds.v1_0_0.SdcFloat64)((ds.v1_0_0.SdcCompartmented)compartmented.Clone()).DataSets["a"]).Value = 9;
            var group = new rt.v1_0_0.SdcDataObjectGroup { Group = { ["a"] = new rt.v1_0_0.SdcDataObjectGroup { Name = "inner" } } };
            ((rt.v1_0_0.SdcDataObjectGroup)((rt.v1_0_0.SdcDataObjectGroup)group.Clone()).Group["a"]).Name = "changed";

            Assert.Equal(1, polygon.Points[0].Data[0]);
            Assert.Equal(1, verts.Verts[0].Data[0]);
            Assert.Equal(1, ((ds.v1_0_0.SdcFloat64)compartmented.DataSets["a"]).Value);
            Assert.Equal("inner", ((rt.v1_0_0.SdcDataObjectGroup)group.Group["a"]).Name);
        }

        [Fact]
        public void AClonedMeasurementDoesNotShareItsPoints()
        {
            // Both lists start with one point at (1,2,3).
            var measurement = new metr.meas.v1_0_0.SdcMeasurement {
                Nominals = { new metr.meas.v1_0_0.SdcNominalPoint { Point = new SdcVector3(1, 2, 3) } },
                Samples = { new metr.meas.v1_0_0.SdcSamplePoint { Point = new SdcVector3(1, 2, 3) } } };
            var copy = (metr.meas.v1_0_0.SdcMeasurement)measurement.Clone();
            // The clone's elements get new points rather than having them changed in place. The
            // original stays at 1 only if the Nominals and Samples elements themselves are
            // separate objects.
            copy.Nominals[0].Point = new SdcVector3(9, 9, 9);
            copy.Samples[0].Point = new SdcVector3(9, 9, 9);

            Assert.Equal(1, measurement.Nominals[0].Point.Data[0]);
            Assert.Equal(1, measurement.Samples[0].Point.Data[0]);
        }

        [Fact]
        public void AVirtualParameterReadWithNullPropertiesIsCloned()
        {
            // Copies the schema settings with null values included, so the explicit null for
            // properties is assigned rather than skipped by the reader.
            var settings = new Newtonsoft.Json.JsonSerializerSettings(JsonConvert.JsonSerializerSettings) { NullValueHandling = Newtonsoft.Json.NullValueHandling.Include };
            // Writing a default parameter first and then nulling one key leaves every other field
            // exactly as the serializer writes it.
            var json = Newtonsoft.Json.Linq.JObject.Parse(JsonConvert.SerializeObject(new parm.v1_0_0.SdcVirtualParameter { Name = "p" }));
            json["properties"] = Newtonsoft.Json.Linq.JValue.CreateNull();
            var parameter = Newtonsoft.Json.JsonConvert.DeserializeObject<parm.v1_0_0.SdcVirtualParameter>(json.ToString(), settings);
            var copy = (parm.v1_0_0.SdcVirtualParameter)parameter.Clone();
            Assert.Null(copy.Properties);
            Assert.Equal("p", copy.Name);
        }

        [Fact]
        public void ObjectsReadWithNullListsAreCloned()
        {
            var cleanerJson = Newtonsoft.Json.Linq.JObject.Parse(JsonConvert.SerializeObject(new SdcStylusCleaner { Name = "c" }));
            cleanerJson["compatibleControllerTypes"] = Newtonsoft.Json.Linq.JValue.CreateNull();
            // Unlike the virtual parameter test, this uses the schema's own settings, so those
            // settings must already let the nulls through for the asserts to hold.
            var cleaner = (SdcStylusCleaner)JsonConvert.DeserializeObject<SdcStylusCleaner>(cleanerJson.ToString()).Clone();
            var nodeJson = Newtonsoft.Json.Linq.JObject.Parse(JsonConvert.SerializeObject(new sg.v1_0_0.SdcAssetNode { Name = "n" }));
            nodeJson["children"] = Newtonsoft.Json.Linq.JValue.CreateNull();
            var node = (sg.v1_0_0.SdcAssetNode)JsonConvert.DeserializeObject<sg.v1_0_0.SdcAssetNode>(nodeJson.ToString()).Clone();
            Assert.Null(cleaner.CompatibleControllerTypes);
            Assert.Equal("c", cleaner.Name);
            Assert.Null(node.Children);
            Assert.Equal("n", node.Name);
        }

        [Fact]
        public void ADateTimeGivenBackAsADateTimeKeepsItsInstant()
        {
            var time = new SdcDateTime { TimestampMs = 1700000000000 };
            // AsDateTime is expected in UTC; converting back through the constructor must give the
            // same milliseconds, so no local offset is applied either way.
            Assert.Equal(System.DateTimeKind.Utc, time.AsDateTime.Kind);
            Assert.Equal(1700000000000d, new SdcDateTime(time.AsDateTime).TimestampMs);
        }

        [Fact]
        public void NullVectorsOfOtherSizesAreReadAsNull()
        {
            var settings = JsonConvert.JsonSerializerSettings;
            // "[null]" must read as a one-element list holding null for these interface types, not
            // as a vector with default values.
            Assert.Equal(new ISdcQuaternion[] { null }, Newtonsoft.Json.JsonConvert.DeserializeObject<List<ISdcQuaternion>>("[null]", settings));
            Assert.Equal(new ISdcVector2[] { null }, Newtonsoft.Json.JsonConvert.DeserializeObject<List<ISdcVector2>>("[null]", settings));
        }

        [Fact]
        public void ADeregisteredTypeIsNoLongerReadInPlaceOfItsSourceType()
        {
            // Maps SphereNode in place of BoxNode under a test token and removes it at once; a
            // written box must then read back as a box with its Name.
            SdcTypeConverter.RegisterType<cg.v1_0_0.SdcSphereNode, cg.v1_0_0.SdcBoxNode>("test:SphereForBox");
            SdcTypeConverter.DeRegisterType<cg.v1_0_0.SdcSphereNode>("test:SphereForBox");
            var json = JsonConvert.SerializeObject(new cg.v1_0_0.SdcBoxNode { Name = "box" });
            Assert.Equal("box", JsonConvert.DeserializeObject<cg.v1_0_0.SdcBoxNode>(json).Name);
        }

        /// <summary>
        /// Literal null is refused with InvalidDataException rather than read as a null routine. A
        /// truncated object fails in the reader. Version 9.0.0 is newer than the code. A $type with
        /// no version fails in the serializer.
        /// </summary>
        [Theory]
        [InlineData("null", typeof(InvalidDataException))]
        [InlineData("{\"name\":\"x\"", typeof(Newtonsoft.Json.JsonReaderException))]
        [InlineData("{\"$type\":\"lanrefen.metr.metil:MetILRoutine-9.0.0\",\"name\":\"x\"}", typeof(JsonNewerThanCodeException))]
        [InlineData("{\"$type\":\"lanrefen.metr.metil:MetILRoutine\"}", typeof(Newtonsoft.Json.JsonSerializationException))]
        public void MalformedJsonIsRefused(string json, System.Type expected)
        {
            var thrown = Record.Exception(() => JsonConvert.DeserializeObject<SdcMetILRoutine>(json));
            // Assert.IsType needs the exact type, so a subclass of the expected exception, or no
            // exception (null), fails.
            Assert.IsType(expected, thrown);
        }
    }
}
