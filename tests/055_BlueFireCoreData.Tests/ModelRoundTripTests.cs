/*
 * Builds a small cell model: a part whose feature shares its circle, a robot, a tracker sensor and
 * a two-joint DH table. It writes the model through the JSON serialization service to a temp file
 * and checks that every piece reads back with the same types, values and shared references.
 * Further tests cover removing a DH link, cloning an item without a transform, copying scan
 * settings and the far edge of the scan window.
 */
using System;
using System.IO;
using System.Linq;
using BlueFire.Core.Data;
using BlueFire.Core.Data.Features;
using BlueFire.Core.Data.Machines;
using BlueFire.Core.Data.Machines.DhTables;
using BlueFire.Core.Data.Parts;
using BlueFire.Core.Data.Primitives;
using BlueFire.Core.Data.Sensors.Tracker.Alrinor;
using BlueFire.Core.Data.Tools.Tracker.Alrinor;
using LanreFen.BlueFire.Core.Logging;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Services.Serialization.JSon;
using Xunit;

namespace BlueFire.Core.Data.Tests
{
    public class ModelRoundTripTests
    {
        [Fact]
        public void CellModel_RoundTripsThroughTheJsonService()
        {
            var circle = new Circle { Name = "Bore", Radius = 4.5, Transform = Transform.Create(10, 0, 0, 0, 0, 0) };
            var part = new Part { Name = "Bracket", PartNumber = "P-1", Transform = Transform.Create(100, 200, 0, 0, 0, 1) };
            part.Primitives.Add(circle);
            var feature = new Feature { Name = "Circle 1", Datum = "A" };
            feature.Primitives.Add(circle);
            part.Features.Add(feature);
            var robot = new Robot { Name = "R1", Configuration = "FUT 000" };
            var tracker = new AlrinorAT960Sensor { Name = "AT960", Range = AT960Range.LR };
            var repository = new Repository { Name = "Cell" };
            repository.Parts.Add(part);
            repository.AddItem(robot);
            repository.Sensors.Add(tracker);
            var table = new DhTable();
            table.AddJoint(new DhLink { A = 150, Alpha = -Math.PI / 2, D = 450 });
            // The second link sets only A, and the read-back checks A alone: 150 then 600, in the
            // order the links were added.
            table.AddJoint(new DhLink { A = 600 });

            var service = new JsonSerializationService(new ILogTestDouble());
            var file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".json");
            try
            {
                // Both calls return a bool for success. The repository and the DH table travel
                // together as one Tuple and are read back as the same Tuple type.
                Assert.True(service.TryWriteFile(Tuple.Create(repository, table), file));
                Assert.True(service.TryReadFile(out Tuple<Repository, DhTable> read, file));

                var readPart = Assert.IsType<Part>(read.Item1.Parts.Single());
                Assert.Equal("P-1", readPart.PartNumber);
                // The read transform is composed with the inverse of the original, and equal
                // transforms make this product the identity.
                Assert.True((readPart.Transform * part.Transform.Inverse()).IsIdentity);
                var readFeature = Assert.IsType<Feature>(readPart.Features.Single());
                // The circle is one object shared by the part and its feature, before and after.
                Assert.Same(readPart.Primitives.Single(), readFeature.Primitives.Single());
                Assert.Equal(circle, readPart.Primitives.Single());
                Assert.Equal(part.Id, readPart.Id);
                Assert.Equal("FUT 000", Assert.IsType<Robot>(read.Item1.Machines.Single()).Configuration);
                Assert.Equal(AT960Range.LR, Assert.IsType<AlrinorAT960Sensor>(read.Item1.Sensors.Single()).Range);
                Assert.Equal(new[] { 150.0, 600.0 }, read.Item2.Joints.Select(j => j.A));
                // HomePosition was never set here, yet the read table carries one home value for
                // each of its two joints.
                Assert.Equal(2, read.Item2.HomePosition.Count);
            }
            finally
            {
                // The temp file is deleted in finally, so a failed assertion still removes it.
                File.Delete(file);
            }
        }

        [Fact]
        public void DhTable_RemovingALink_DropsItsOwnHomeValue()
        {
            var first = new DhLink { A = 150 };
            var table = new DhTable();
            table.AddJointRange(new System.Collections.Generic.List<DhLink> { first, new DhLink { A = 600 }, new DhLink { A = 100 } });
            table.HomePosition = new JointSet(1.0, 2, 3);

            // Removing the first link drops its own home value, 1.0, so the remaining values stay
            // paired with links 600 and 100.
            table.RemoveJoint(first);

            Assert.Equal(new[] { 2.0, 3 }, table.HomePosition.ToArray());
        }

        [Fact]
        public void AnItemWithoutTransform_Clones()
        {
            var part = new Part { Name = "Bracket" };
            part.Primitives.Add(new Circle { Name = "Bore", Radius = 4.5 });

            var copy = (Part)part.Clone();

            // Clone keeps a null Transform as null and still copies the primitives.
            Assert.Null(copy.Transform);
            Assert.Equal("Bore", copy.Primitives.Single().Name);
        }

        [Fact]
        public void ScanSettingsCopy_KeepsStandoffAndLineWidth()
        {
            var copy = new AlrinorTScanSettings(new AlrinorTScanSettings { Standoff = 160, LineWidth = 80 });

            Assert.Equal(160, copy.Standoff);
            Assert.Equal(80, copy.LineWidth);
        }

        [Fact]
        public void ScanWindow_WidensToItsFarEdge()
        {
            var settings = new AlrinorTScanSettings();

            // Only point 6 is checked. With default settings, its X equals
            // HalfLineWidthAtMaxStandOff and its Z is 30, both to nine decimal places.
            var points = settings.GetActiveSurfacePoints(true, null);

            Assert.Equal(settings.HalfLineWidthAtMaxStandOff, points[6].X, 9);
            Assert.Equal(30, points[6].Z, 9);
        }
    }
}
