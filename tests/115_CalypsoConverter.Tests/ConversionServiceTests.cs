using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CalypsoConverter.Helpers;
using CalypsoConverter.Models;
using CalypsoConverter.Services;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Xunit;
using Feature = CalypsoConverter.Models.Features.Feature;
using Geo = CalypsoConverter.Models.Features.Geo;
using Strategy = CalypsoConverter.Models.Features.Strategy;
using Template = CalypsoConverter.Models.Features.Template;
using Vector = CalypsoConverter.Models.Vector;

namespace CalypsoConverter.Tests
{
    /// <summary>Imports share the converter's static state with ImportPlanTests, so they do not run beside them.</summary>
    [CollectionDefinition("ConversionService", DisableParallelization = true)]
    public class ConversionServiceCollection { }

    /// <summary>
    /// The converter's services: plan imports through the host's hook into the PCDLRN stand-in, and the
    /// feature builders and tip angle conversion on plain model input.
    /// </summary>
    [Collection("ConversionService")]
    public class ConversionServiceTests : IDisposable
    {
        private readonly string root = Path.Combine(Path.GetTempPath(), "CalypsoConverterTests", Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            if (Directory.Exists(root)) Directory.Delete(root, true);
        }

        /// <summary>The example plan changed by the replacements (old, new, ...), and a part program of the given lines.</summary>
        private PartProgram OpenPlan(string name, string programLines, out string plan, params string[] replacements)
        {
            string dir = Path.Combine(root, name);
            Directory.CreateDirectory(dir);
            string here = Path.GetDirectoryName(typeof(ConversionServiceTests).Assembly.Location);
            string text = File.ReadAllText(Path.Combine(here, "Plans", "Block.xml"));
            for (int i = 0; i < replacements.Length; i += 2)
            {
                Assert.Contains(replacements[i], text);
                text = text.Replace(replacements[i], replacements[i + 1]);
            }
            plan = Path.Combine(dir, name + ".xml");
            File.WriteAllText(plan, text);
            string prg = Path.Combine(dir, "Block.prg");
            File.WriteAllText(prg, "PCDLRN STAND-IN PART PROGRAM\nNAME Block\nUNITS MM\n" + programLines);
            return new PCDLRN.Application().PartPrograms.Open(prg, "");
        }

        private static List<int> Import(string plan)
        {
            var results = new List<int>();
            HostThread.Run(() => CalypsoConverterImportPlanService.Import(plan, false, true, 0, results.Add));
            return results;
        }

        private static void PressCancel()
        {
            var statusWindow = (StatusMessagesViewModel)typeof(StatusMessageHelper)
                .GetField("statusViewModel", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            statusWindow.CancelCommand.Execute(null);
        }

        private static void WaitFor(Func<bool> done, int seconds)
        {
            for (int i = 0; i < seconds * 20 && !done(); i++) Thread.Sleep(50);
        }

        private static string Alignments(PartProgram prg)
        {
            return string.Join(" ", prg.Commands.Cast<Command>()
                .Where(c => c.Type == OBTYPE.START_ALIGN || c.Type == OBTYPE.RECALL_ALIGN)
                .Select(c => c.Type == OBTYPE.START_ALIGN ? c.ID + "<" + c.GetText(ENUM_FIELD_TYPES.REF_ID, 1) : "recall " + c.GetText(ENUM_FIELD_TYPES.REF_ID, 0)));
        }

        /// <summary>A plan without a base alignment fails while commands are made: failure, and the edit window is shown again.</summary>
        [Fact]
        public void FailedConversionReportsFailureAndShowsTheEditWindowAgain()
        {
            PartProgram prg = OpenPlan("NoBase", "", out string plan, "<csystype>Basissystem</csystype>", "<csystype>Referenzsystem</csystype>");
            prg.EditWindow.Visible = true;
            var results = new List<int>();
            string log = Path.Combine(Path.GetDirectoryName(plan), "Import.log");

            HostThread.Post(() => CalypsoConverterImportPlanService.Import(plan, false, true, 0, results.Add));
            WaitFor(() => File.Exists(log) && File.ReadAllText(log).Contains("[createPartprogram]"), 30);
            Thread.Sleep(1000);
            int resultsBeforeCancel = results.Count;
            // The status window stays until the user cancels it.
            HostThread.Run(PressCancel);
            WaitFor(() => results.Count > 0, 10);

            Assert.Equal(0, resultsBeforeCancel);
            Assert.Equal(new[] { 0 }, results);
            Assert.True(prg.EditWindow.Visible);
            Assert.DoesNotContain("Finish to convert", File.ReadAllText(log));
        }

        /// <summary>Cancelled while the probe's tips are looked up: the temporary load-probe commands go again.</summary>
        [Fact]
        public void CancelledConversionLeavesNoTemporaryProbeCommands()
        {
            PartProgram prg = OpenPlan("Probe", "PROBE MASTER\nTIP T1A0B0 A=0 B=0\n", out string plan);
            string probes = Path.Combine(root, "Probes");
            Directory.CreateDirectory(probes);
            File.WriteAllText(Path.Combine(probes, "master.prb"), "");
            var results = new List<int>();
            new PCDLRN.Application().WriteRegistryString("Option", "LoadProbeUserSearchDirectory", probes, false);
            try
            {
                HostThread.Post(() => CalypsoConverterImportPlanService.Import(plan, false, true, 0, results.Add));
                // Runs at the import's first message pump, after its status window is there.
                HostThread.Post(PressCancel);
                WaitFor(() => results.Count > 0, 30);
            }
            finally
            {
                PCDLRN.Application.Registry.Remove("Option\\LoadProbeUserSearchDirectory");
            }

            Assert.Equal(new[] { 0 }, results);
            Assert.Empty(prg.Commands.Cast<Command>());
        }

        /// <summary>A file that is neither a plan XML nor a plan folder ends the import with failure.</summary>
        [Fact]
        public void FileThatIsNeitherPlanXmlNorPlanFolderReportsFailure()
        {
            PartProgram prg = OpenPlan("Text", "", out string plan);
            File.Move(plan, Path.ChangeExtension(plan, ".txt"));

            Assert.Equal(new[] { 0 }, Import(Path.ChangeExtension(plan, ".txt")));
            Assert.Empty(prg.Commands.Cast<Command>());
        }

        /// <summary>The base system's type is found whatever its case.</summary>
        [Fact]
        public void BaseSystemTypeIsFoundInAnyCase()
        {
            PartProgram prg = OpenPlan("Case", "", out string plan, "<csystype>Basissystem</csystype>", "<csystype>BASISSYSTEM</csystype>");

            Assert.Equal(new[] { 1 }, Import(plan));
            Assert.Contains(prg.Commands.Cast<Command>(), c => c.Type == OBTYPE.START_ALIGN && c.ID == "Basissystem");
        }

        /// <summary>An alignment that refers to "Basissystem" is recalled by the base alignment's own name.</summary>
        [Fact]
        public void ReferenceToTheBaseSystemRecallsTheBaseAlignmentByItsName()
        {
            string Point(string id, string aln, int x) =>
                "<me uid=\"" + id + "\"><template><feature>point</feature><creationmethod>measured</creationmethod></template>" +
                "<geometry><recall_csy>" + aln + "</recall_csy><coordinatetype>cartesian</coordinatetype><x_coordinate>" + x +
                "</x_coordinate><y_coordinate>0</y_coordinate><z_coordinate>0</z_coordinate><z_vector>0 ; 0 ; 1</z_vector></geometry>" +
                "<strategy><type>singlepoints</type><number_of_points>1</number_of_points><stylus_system>Master</stylus_system>" +
                "<points numberOfPoints=\"1\" referencesystem=\"basissystem\"><hitpoint>x=" + x + " y=0 z=0 vx=0 vy=0 vz=1 r=1.5</hitpoint></points></strategy></me>";
            string Csys(string id) =>
                "<csys name=\"" + id + "\"><recall_csy>Basissystem</recall_csy><csystype>Referenzsystem</csystype>" +
                "<x_origin_feature>Circle1</x_origin_feature><y_origin_feature>Circle1</y_origin_feature><z_origin_feature>Circle1</z_origin_feature><cstype>PCS</cstype></csys>";
            PartProgram prg = OpenPlan("Recall", "", out string plan,
                "<csys name=\"Basissystem\">", "<csys name=\"Base\">",
                "</csys_data>", Csys("Aln2") + Csys("Aln3") + "</csys_data>",
                "</me_data>", Point("Point2", "Aln2", 5) + Point("Point3", "Aln3", 7) + "</me_data>");

            Assert.Equal(new[] { 1 }, Import(plan));
            Assert.StartsWith("Base_MAN<STARTUP Base<STARTUP Aln2<Base recall Base Aln3<Base", Alignments(prg));
        }

        /// <summary>
        /// A starting system with a rotation to a distance: the calibrated manual alignment and the base alignment build
        /// on the final rotated alignment, not on its first step.
        /// </summary>
        [Fact]
        public void CalibratedManualAlignmentFollowsTheFinalRotateToDistanceStep()
        {
            PartProgram prg = OpenPlan("RotateToDistance", "", out string plan, "</csys_data>",
                "<csys name=\"Start\"><csystype>Startingsystem</csystype><spatial_rotation_feature>Plane1</spatial_rotation_feature>" +
                "<spatial_axis>Z</spatial_axis><x_origin_feature>Circle1</x_origin_feature><y_origin_feature>Circle1</y_origin_feature>" +
                "<z_origin_feature>Circle1</z_origin_feature><cstype>PCS</cstype><transformation step=\"1\"><type>rotate_to_distance</type>" +
                "<about_axis>Z</about_axis><axis>X</axis><feature>Circle1</feature><distance>5</distance></transformation></csys></csys_data>");

            Assert.Equal(new[] { 1 }, Import(plan));
            Assert.Equal("Start_Step1<STARTUP Start_Step2<Start_Step1 Start<Start_Step2 StartLast<Start Basissystem<StartLast", Alignments(prg));
        }

        private static Feature AutoFeature(FeatureType type, Strategy strategy, double diameter = 0)
        {
            return new Feature
            {
                ID = type.ToString() + "1",
                FeatureType = type,
                Template = new Template { CreationMethod = CreationMethod.Auto },
                Geo = new Geo { Center = new Models.Point(0, 0, 0), vx = new Vector(1, 0, 0), vz = new Vector(0, 0, 1), diameter = diameter },
                strategy = strategy,
            };
        }

        /// <summary>A plane with neither levels nor hits is built with no rows instead of failing.</summary>
        [Fact]
        public void AutoPlaneWithoutLevelsOrHitsHasNoRows()
        {
            var plane = (AutoPlane)PcDmisCommands.CreateAutoPlane(AutoFeature(FeatureType.Plane, new Strategy { Hits = null }));

            Assert.Equal(0, plane.RowsNum);
        }

        /// <summary>Heights within 0.000001 of the sphere's radius clamp the latitude angles to -90 and 90.</summary>
        [Fact]
        public void AutoSphereHeightsAtTheRadiusClampTheAngles()
        {
            var sphere = (AutoSphere)PcDmisCommands.CreateAutoSphere(AutoFeature(FeatureType.Sphere,
                new Strategy { depth = -10.0000005, endingOffset = 10.0000005 }, 20));

            Assert.Equal(-90, sphere.StartAngle2);
            Assert.Equal(90, sphere.EndAngle2);
        }

        /// <summary>A helix circle without rotations or pitch is built (no turns, no pitch) instead of failing.</summary>
        [Fact]
        public void HelixCircleWithoutRotationsOrPitchIsBuilt()
        {
            var circle = (AutoCircle)PcDmisCommands.CreateAutoCircle(AutoFeature(FeatureType.Circle,
                new Strategy { type = StrategyType.Helix, startangle = 30, probingstrategy = ProbingStrategyType.ttp }, 10));

            Assert.Equal(30, circle.EndAngle);
            Assert.Equal(0, circle.Pitch);
        }

        /// <summary>Levelled on a cylinder with the Z origin on a plane across it: a sphere adds no second Z origin and the best fit only rotates.</summary>
        [Fact]
        public void ZOriginFromAPlaneIsTakenOnce()
        {
            Feature Feat(string id, FeatureType type) => new Feature { ID = id, FeatureType = type, Geo = new Geo { vz = new Vector(0, 0, 1) } };
            var aln = (Alignment)PcDmisCommands.CreateFeatureAlignment("Aln", "", new List<Feature>
                { Feat("Cyl1", FeatureType.Cylinder), Feat("Plane1", FeatureType.Plane), Feat("Sphere1", FeatureType.Sphere) }, new List<string>(), false);

            Assert.Equal(new[] { "XAXIS Cyl1", "YAXIS Cyl1", "ZAXIS Plane1" },
                aln.AlignActions.OfType<AlignByTranslate>().Select(t => t.AxisTranslatedAlong + " " + t.FeatureTranslatedTo).ToArray());
            Assert.Equal(AutofitConstraintEnum.ROTONLY, aln.AlignActions.OfType<AlignByBestfit2D>().Single().AutofitConstraint);
        }

        /// <summary>Levelled on a plane and rotated to a cylinder along X: the cylinder gives the Y origin and a circle then the X origin.</summary>
        [Fact]
        public void CylinderRotatedToAfterAPlaneGivesTheYOriginAndACircleTheX()
        {
            Feature Feat(string id, FeatureType type, Vector vz) => new Feature { ID = id, FeatureType = type, Geo = new Geo { vz = vz } };
            var aln = (Alignment)PcDmisCommands.CreateFeatureAlignment("Aln", "", new List<Feature>
                { Feat("Plane1", FeatureType.Plane, new Vector(0, 0, 1)), Feat("Cyl1", FeatureType.Cylinder, new Vector(1, 0, 0)), Feat("Circle1", FeatureType.Circle, new Vector(0, 0, 1)) }, new List<string>(), false);

            Assert.Equal(new[] { "ZAXIS Plane1", "YAXIS Cyl1", "XAXIS Circle1" },
                aln.AlignActions.OfType<AlignByTranslate>().Select(t => t.AxisTranslatedAlong + " " + t.FeatureTranslatedTo).ToArray());
        }

        /// <summary>A tip vector in the XZ plane whose J is a hair below zero keeps its direction.</summary>
        [Fact]
        public void TipVectorWithJJustBelowZeroKeepsItsDirection()
        {
            var head = new ProbeHeadPara { minAAngle = 0, maxAAngle = 105, incrementA = 7.5, minBAngle = -180, maxBAngle = 180, incrementB = 7.5 };

            Assert.Equal("A45B-90", TipAngleConverter.GetProperAngleForInputVector(head, new Vector(1, -1e-7, 1)));
            Assert.Equal("A45B90", TipAngleConverter.GetProperAngleForInputVector(head, new Vector(-1, -1e-7, 1)));
        }

        /// <summary>The host's user-interface thread: it calls the import hook and runs the message loop.</summary>
        private static class HostThread
        {
            private static readonly Control marshal = Start();

            private static Control Start()
            {
                Control control = null;
                var ready = new ManualResetEvent(false);
                var thread = new Thread(() =>
                {
                    control = new Control();
                    control.CreateControl();
                    ready.Set();
                    System.Windows.Forms.Application.Run();
                }) { IsBackground = true };
                thread.SetApartmentState(ApartmentState.STA);
                thread.Start();
                ready.WaitOne();
                return control;
            }

            public static void Run(Action action)
            {
                marshal.Invoke(action);
            }

            public static void Post(Action action)
            {
                marshal.BeginInvoke(action);
            }
        }
    }
}
