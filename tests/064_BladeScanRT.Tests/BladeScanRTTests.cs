/*
 * These tests exercise the BladeScanRT command against host manager objects: importing nominal
 * files, writing and reading the editor's file, scanning sections, splitting the scans into
 * flanks, and cutting a section from CAD. Each test instance gets its own temporary folder, set as
 * the part program's SystemVisibleDataPath, so every file the command writes (the lookup table and
 * settings under BLADE) lands there and is removed in Dispose. Create builds the command without
 * its dialog and then fills the values its constructor would set. Section and NomFile write the
 * nominal file text. Scan prepares a probe, a rotary table and two imported sections, and Execute
 * runs the private execute after the machine checks.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using BladeScanRT.Services;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;
using WAIToolkit.StandIn;
using WAIToolkit.StandIn.Tests;
using Xunit;

namespace BladeScanRT.Tests
{
    public class BladeScanRTTests : IDisposable
    {
        /// <summary>
        /// The GUID in "N" form (32 hex digits, no hyphens) makes the folder unique per instance,
        /// so tests never share files.
        /// </summary>
        private readonly string m_Folder = Path.Combine(Path.GetTempPath(), "bladescanrt-" + Guid.NewGuid().ToString("N"));

        public BladeScanRTTests()
        {
            Directory.CreateDirectory(m_Folder);
        }

        /// <summary>
        /// The recursive delete also removes the BLADE subfolder the command creates.
        /// </summary>
        public void Dispose() => Directory.Delete(m_Folder, true);

        private CytaVik.CustomCommands.BladeScanRT Create(HostCommandManager i_Manager)
        {
            // Tests later find the command's files under m_Folder/BLADE, so this setting decides
            // where it writes.
            i_Manager.PartProgram.Settings.Set("SystemVisibleDataPath", m_Folder + Path.DirectorySeparatorChar);
            var command = CommandWithoutDialog.Create<CytaVik.CustomCommands.BladeScanRT>(
                i_Manager, CytaVik.CustomCommands.BladeScanRT.StaticCreationGuid, "BSRT1");
            command.DoAfterDeserialization();
            // The values the command's constructor sets besides its dialog (skipped with the dialog).
            setInitial(command, "Flank", BladeFlankEnum.TIP);
            // These three assignments come after DoAfterDeserialization, so the values given here
            // are the ones the tests start from.
            setInitial(command, "DefinedPath", true);
            setInitial(command, "TestSectionData", new List<BladeSectionData>());
            return command;
        }

        private static void setInitial(object i_Command, string i_Property, object i_Value)
        {
            // This looks up the hidden field behind the auto-property by the pattern
            // "<Name>k__BackingField", so it can set properties without a public setter; for a
            // property that isn't an auto-property GetField returns null and SetValue throws.
            typeof(CytaVik.CustomCommands.BladeScanRT).GetField("<" + i_Property + ">k__BackingField",
                System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).SetValue(i_Command, i_Value);
        }

        // Eight points round an ellipse (40 long) at height z, vectors outward; nose at point 1 (+X), tail at point 5.
        private static string Section(string i_Name, double i_Z, string i_Nose = "NOSE 1", string i_Tail = "TAIL 5", string i_Extra = "")
        {
            var text = new StringBuilder();
            text.AppendLine("SECTION " + i_Name + " 8 0" + i_Extra);
            // Passing null leaves the marker line out, as the missing-tail test does.
            if (i_Nose != null) text.AppendLine(i_Nose);
            if (i_Tail != null) text.AppendLine(i_Tail);
            text.AppendLine("CHANGES 0.5 0.25");
            for (int i = 0; i < 8; i++)
            {
                double a = i * Math.PI / 4;
                // Each line is x y z, then the vector i j k, then 0, the minus tolerance -0.1 and
                // the plus tolerance 0.2. The invariant culture keeps dot decimals even under
                // de-DE. For i = 1, a = π/4: x = 20·0.7071 ≈ 14.142 and y = 5·0.7071 ≈ 3.536.
                text.AppendLine(string.Format(CultureInfo.InvariantCulture, "{0} {1} {2} {3} {4} 0 -0.1 0.2",
                    20 * Math.Cos(a), 5 * Math.Sin(a), i_Z, Math.Cos(a), Math.Sin(a)));
            }
            return text.ToString();
        }

        private string NomFile(string i_Units, params string[] i_Sections)
        {
            string file = Path.Combine(m_Folder, "blade.nom");
            // The file name is fixed, so a second NomFile call in one test overwrites the first
            // file.
            File.WriteAllText(file, "UNITS " + i_Units + "\nNUM_SECT " + i_Sections.Length + "\n" + string.Concat(i_Sections));
            return file;
        }

        [Fact]
        public void ImportNominalFile_ReadsSectionsMarkersAndTolerances_AndTakesZoneDefaultsFromTheLookupTable()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Create(manager);
                // S1's nose line names edge points 1 and 2, a SQUARE end and FORCE, which come
                // back as NoseEndType, the two indices and NoseForceMCL.
                command.ImportNominalFile(NomFile("MM", Section("S1", 10, "NOSE 1 2 SQUARE FORCE"), Section("S2", 30, i_Extra: " -X SKEWED")));

                Assert.Equal(new[] { "S1", "S2" }, command.SectionData.Select(s => s.SectionName));
                BladeSectionData s1 = command.SectionData[0];
                Assert.Equal(8, s1.TargetPoints.Count);
                Assert.Equal(10.0, s1.SectionHeight, 6);
                // A square nose: the point nearest the middle of its two edge points (1 and 2) becomes the nose.
                Assert.Equal((int)BladeNoseTailEndType.SQUARE, s1.NoseEndType);
                Assert.Equal(new[] { 1, 2 }, new[] { s1.NosePointIndex1, s1.NosePointIndex2 });
                Assert.True(s1.NoseForceMCL);
                Assert.Equal(5, s1.TailPointIndex);
                Assert.Equal(-0.1, s1.MinusTolerances[3]);
                Assert.Equal(0.2, s1.PlusTolerances[3]);
                Assert.Equal(0.5, s1.LEChange);
                // Chord 40 mm: the 0..50 band of the default table, which the import writes to BLADE.
                Assert.Equal(4.0, s1.CPFastZoneRadius);
                Assert.Equal(9.0, s1.CPSlowZonePointDensity);
                Assert.True(File.Exists(Path.Combine(m_Folder, "BLADE", "BladeScan.LookupTable.xml")));

                BladeSectionData s2 = command.SectionData[1];
                Assert.Equal((int)BladeConvexSideEnum.XMINUS, s2.ConvexSideDirection);
                Assert.Equal(1, s2.BladeType);
                // The section count is read back as the string "2".
                Assert.Equal("2", command.Get("NumberOfSections"));
            }
        }

        [Fact]
        public void ImportNominalFile_RefusesAnotherUnitAndASectionWithoutTail()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Create(manager);
                // Assert.Throws<Exception> passes only for exactly Exception, not a subclass. The
                // INCH units are refused, while MM is imported in the other tests.
                var units = Assert.Throws<Exception>(() => command.ImportNominalFile(NomFile("INCH", Section("S1", 10))));
                Assert.Equal(BladeScanRT.Properties.Resources.UnitNotMatch, units.Message);

                var tail = Assert.Throws<Exception>(() => command.ImportNominalFile(NomFile("MM", Section("S1", 10, i_Tail: null))));
                // The expected text is built from the same resource format, filled with the tail
                // point's name and the section name.
                Assert.Equal(string.Format(BladeScanRT.Properties.Resources.PointIndexNotFoundInNomFile, BladeScanRT.Properties.Resources.TailPoint, "S1"), tail.Message);
            }
        }

        [Fact]
        public void ImportNominalFile_ReadsTheDotDecimalsAlsoWhereTheCommaIsTheDecimalSeparator()
        {
            CultureInfo culture = CultureInfo.CurrentCulture;
            // de-DE uses a comma as its decimal separator; the old culture is put back in finally
            // so later tests aren't affected.
            CultureInfo.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                using (var manager = new HostCommandManager())
                {
                    var command = Create(manager);
                    command.ImportNominalFile(NomFile("MM", Section("S1", 10).Replace("SECTION S1 8 0", "SECTION S1 8 12.5")));

                    BladeSectionData s1 = command.SectionData[0];
                    Assert.Equal(12.5, s1.SkewedAngle);
                    // Point 1 lies at angle π/4, so X = 20·cos(π/4) ≈ 14.1421, compared to 9
                    // decimals.
                    Assert.Equal(20 * Math.Cos(Math.PI / 4), s1.TargetPoints[1].Point.X, 9);
                    Assert.Equal(10.0, s1.TargetPoints[1].Point.Z, 9);
                    Assert.Equal(-0.1, s1.MinusTolerances[1]);
                    Assert.Equal(0.2, s1.PlusTolerances[1]);
                }
            }
            finally
            {
                CultureInfo.CurrentCulture = culture;
            }
        }

        [Fact]
        public void NominalEditorFile_WrittenBySectionsComesBackThroughTheImport()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Create(manager);
                var section = new BladeSection("LE1", 10)
                {
                    NoseEndType = SectionTypeEnum.Partial, NosePointIndex1 = 8, NosePointIndex2 = 2,
                    TailEndType = SectionTypeEnum.Closed, TailPointIndex1 = 5, TailForceMCL = true,
                    ConvexSide = BladeConvexSideEnum.YPLUS, LEChange = 3, TEChange = 1.5
                };
                for (int i = 0; i < 8; i++)
                {
                    double a = i * Math.PI / 4;
                    section.Points.Add(new BladeSectionPoint(20 * Math.Cos(a), 5 * Math.Sin(a), 10, Math.Cos(a), Math.Sin(a), 0, -0.05, 0.05 * i));
                }
                string file = Path.Combine(m_Folder, "edited.nom");
                // writeToFile writes the editor's format, which importNominalFile then reads back.
                new BladeNominals(UnitEnum.Metric, new BladeSections { section }).writeToFile(file);

                BladeSectionData data = BladeNominalsService.importNominalFile(command, file).Single();
                Assert.Equal("LE1", data.SectionName);
                Assert.Equal((int)BladeNoseTailEndType.PARTIAL, data.NoseEndType);
                // For this partial nose, NosePointIndex comes out as 8, the same as the first edge
                // index.
                Assert.Equal(new[] { 8, 8, 2 }, new[] { data.NosePointIndex, data.NosePointIndex1, data.NosePointIndex2 });
                Assert.Equal(5, data.TailPointIndex);
                Assert.True(data.TailForceMCL);
                Assert.Equal((int)BladeConvexSideEnum.YPLUS, data.ConvexSideDirection);
                Assert.Equal(new[] { 3.0, 1.5 }, new[] { data.LEChange, data.TEChange });
                Assert.Equal(section.Points.Select(p => p.PTol), data.PlusTolerances);
                Assert.Equal(section.Points[3].Center, data.TargetPoints[3].Point);

                // Reading the same file as BladeNominals restores the nose type and the second
                // index as well.
                var read = new BladeNominals();
                read.readFromFile(file);
                Assert.Equal(SectionTypeEnum.Partial, read.Sections[0].NoseEndType);
                Assert.Equal(2, read.Sections[0].NosePointIndex2);
            }
        }

        [Fact]
        public void NominalEditor_OkIsOffWhileTheSectionListIsNotSetYet()
        {
            // GetUninitializedObject skips the constructor, so every field keeps its default and
            // the section list is unset.
            var model = (BladeScanRT.Views.EditNominalsView.EditNominalsViewModel)System.Runtime.Serialization.FormatterServices
                .GetUninitializedObject(typeof(BladeScanRT.Views.EditNominalsView.EditNominalsViewModel));
            Assert.False(new BladeScanRT.Views.EditNominalsView.Commands.OKCommand { ViewModel = model }.CanExecuteCommand(null));
        }

        // A part program with a scanning probe (tip horizontal) and one rotary table, and the command with two sections.
        private CytaVik.CustomCommands.BladeScanRT Scan(HostCommandManager i_Manager)
        {
            // The tip orientation (1, 0, 0) is horizontal, and HasRotaryTable 1 gives the one
            // table that the checks require.
            i_Manager.PartProgram.Sensor = new HostTopographySensor();
            i_Manager.PartProgram.Tip = new HostRoughnessTip { TipOrientation = new Point3(1, 0, 0) };
            i_Manager.PartProgram.Settings.Set("HasRotaryTable", 1);
            var command = Create(i_Manager);
            command.ImportNominalFile(NomFile("MM", Section("S1", 10), Section("S2", 30)));
            return command;
        }

        // DoExecute checks the machine (4-axis scans, one rotary table; refusals go to a WPF message box) and runs
        // execute; the message box can't load under Mono, so the run calls execute after the same checks.
        private static void Execute(HostCommandManager i_Manager, CytaVik.CustomCommands.BladeScanRT i_Command)
        {
            Assert.True(i_Command.supportsScan4Axis(i_Manager.PartProgram.Execution));
            i_Command.DoBeforeExecute();
            // execute is a private instance method, so it is found with NonPublic; an exception
            // inside it reaches the test wrapped in TargetInvocationException.
            typeof(CytaVik.CustomCommands.BladeScanRT).GetMethod("execute", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                .Invoke(i_Command, new object[] { i_Manager.PartProgram.Execution });
        }

        [Fact]
        public void Execute_ScansEachSelectedSectionIntoItsMeasuredLine_AndSplitsItIntoConvexAndConcaveLines()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Scan(manager);
                command.SectionData[1].Selected = false;
                Execute(manager, command);
                command.DoAfterExecute();

                // The line runs nose to tail (40 long) at the first zone's point density (2 per mm).
                var line = (IMeasuredLine)command.Get("S1");
                // 40 mm at 2 points per mm gives 80 steps, so 81 points counting both ends.
                Assert.Equal(81, line.DataPoints.Count);
                Assert.Equal(40.0, line.TheoLength, 6);
                Assert.Null(command.Get("S2"));
                Assert.True(command.SectionData[0].Measured);
                Assert.False(command.SectionData[1].Measured);

                // The closed scan's last quarter and first quarter are the convex flank, the middle half the concave one.
                List<IToolkitCommand> lines = command.GetInternalCommands();
                Assert.Equal(new[] { "S1(CV)", "S1(CC)" }, lines.Select(l => l.ID));
                Assert.Equal(41, ((IMeasuredLine)lines[0]).DataPoints.Count);
                Assert.Equal(40, ((IMeasuredLine)lines[1]).DataPoints.Count);
                Assert.Same(line.DataPoints[60], ((IMeasuredLine)lines[0]).DataPoints[0]);

                // The table turned before the clearance move and again before the section; probe compensation is back on.
                Assert.Equal(2, manager.PartProgram.Execution.Actions.Count(a => a.StartsWith("TABLE")));
                Assert.Equal(1, manager.PartProgram.Execution.ProbeCompensation);
            }
        }

        [Fact]
        public void AfterExecute_DropsHitsInTheAirWhenTheBladeSettingsSaySo_BeforeTheFlanksAreSplit()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Scan(manager);
                Execute(manager, command);
                var line = (IMeasuredLine)command.Get("S2");
                // Points 0..10 (11 of them) get quality 9 and point 20 gets 5. The settings file
                // is written before DoAfterExecute, which is where the setting is read.
                for (int i = 0; i < 11; i++) line.DataPoints[i].Quality = 9;
                line.DataPoints[20].Quality = 5;
                new BladeScanRT.Models.GlobalSettings { FilterScanPointsInAir = true }.serialize(Path.Combine(m_Folder, "BLADE", "BladeScanRT.Settings.xml"));

                command.DoAfterExecute();

                // 81 − 11 = 70: only the quality 9 points are dropped, while point 20 with quality
                // 5 stays.
                Assert.Equal(70, line.DataPoints.Count);
                Assert.DoesNotContain(line.DataPoints, p => p.Quality == 9);
                // Skip(2) passes over S1's two lines; S2's 70 points split 35 and 35.
                Assert.Equal(new[] { 35, 35 }, command.GetInternalCommands().Skip(2).Select(l => ((IMeasuredLine)l).DataPoints.Count));
            }
        }

        [Fact]
        public void AfterExecute_SplitsASectionScanWithOneDataPoint()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Scan(manager);
                command.SectionData[1].Selected = false;
                Execute(manager, command);
                var line = (IMeasuredLine)command.Get("S1");
                // Only the first data point remains.
                line.DataPoints.RemoveRange(1, line.DataPoints.Count - 1);

                command.DoAfterExecute();

                List<IToolkitCommand> lines = command.GetInternalCommands();
                // That single point goes to the convex line and the concave line is left empty.
                Assert.Same(line.DataPoints[0], ((IMeasuredLine)lines[0]).DataPoints.Single());
                Assert.Empty(((IMeasuredLine)lines[1]).DataPoints);
            }
        }

        [Fact]
        public void CadCut_MakesASectionOnTheSkewedPlaneWithNoseAndTailFound_AndItsVectorsOutward()
        {
            var cad = new HostCADManager();
            // 36 profile points every 10° around a 20 by 5 ellipse in the plane z = 0.
            for (int i = 0; i < 36; i++)
            {
                double a = i * Math.PI / 18;
                // Every third profile vector points inward; the section's vectors are made to point outward.
                double sense = i % 3 == 0 ? -1 : 1;
                cad.BladeProfile.Add(new HostPoint(new Point3(20 * Math.Cos(a), 5 * Math.Sin(a), 0), null)
                    { TheoVector = new Point3(sense * Math.Cos(a), sense * Math.Sin(a), 0) });
            }
            // The plane passes through (0, 0, 10) with its normal tilted 30° about Y: (sin 30°, 0,
            // cos 30°) = (0.5, 0, 0.866).
            double skew = BladeMath.convertDegToRad(30);
            var generator = new BladeSectionPointsGenerator(cad)
            {
                PlaneAncher = new Point3(0, 0, 10), PlaneVector = new Point3(Math.Sin(skew), 0, Math.Cos(skew)),
                MinDistance = 3.0, MaxDistance = 5.0, RadialZone = 4.0, NosePointPosition = AxisEnum.XPlus, NoseEndType = SectionTypeEnum.NONE
            };

            // Result blocks until the asynchronous generation finishes.
            BladeSectionPoints points = generator.generateAsync(System.Threading.CancellationToken.None).Result;
            var section = new BladeSection("NoName", 10) { Points = points, RecordedNosePoint1 = generator.NosePoint, RecordedTailPoint1 = generator.TailPoint };
            section.UpdateNoseTailPointIndex();
            section.UnifyVectorsDirection();

            // A point on the plane satisfies sin·x + cos·z = cos·10, so z = 10 − tan(30°)·x; at x
            // = 20 that gives z = 10 − 11.547 ≈ −1.547.
            Assert.All(points, p => Assert.Equal(10 - Math.Tan(skew) * p.X, p.Z, 9));
            // Near nose and tail every point stays; elsewhere they are 3 to 5 apart.
            for (int i = 1; i < points.Count; i++) Assert.InRange(points[i].Center.DistanceTo(points[i - 1].Center), 0.1, 5.0);
            // NosePointPosition XPlus puts the nose at the +X end of the ellipse (x = 20) and the
            // tail at x = −20.
            Assert.Equal(20.0, section.NosePoint1.X, 9);
            Assert.Equal(-20.0, section.TailPoint1.X, 9);
            Assert.Equal(BladeSectionPoint.PointTypeEnum.Nose, section.NosePoint1.PointType);
            // Outward means the in-plane position (x, y) and the vector (i, j) have a positive dot
            // product.
            Assert.All(points, p => Assert.True(p.X * p.I + p.Y * p.J > 0));
            Assert.Equal(30.0, section.CalculateSkewAngle(), 6);
        }
    }
}
