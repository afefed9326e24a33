using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CalypsoConverter.Helpers;
using PCDLRN;
using Xunit;
using ZCal = CalibrationLibrary.Calibrator;

namespace CalypsoConverter.Tests
{
    /// <summary>
    /// The host's plan-import hook: CalypsoConverterImportPlanService.Import on a plan XML or a plan folder, into the
    /// active part program of the PCDLRN stand-in. The status window runs on the WPF stand-in (it shows nothing).
    /// </summary>
    public class ImportPlanTests : IDisposable
    {
        private readonly string root = Path.Combine(Path.GetTempPath(), "CalypsoConverterTests", Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            if (Directory.Exists(root)) Directory.Delete(root, true);
        }

        /// <summary>A fresh folder with the plan file and an empty part program, opened as the host's active one.</summary>
        private PartProgram OpenPartProgram(string planFile, out string plan)
        {
            string dir = Path.Combine(root, Path.GetFileNameWithoutExtension(planFile));
            Directory.CreateDirectory(dir);
            plan = Path.Combine(dir, planFile);
            string here = Path.GetDirectoryName(typeof(ImportPlanTests).Assembly.Location);
            File.Copy(Path.Combine(here, "Plans", planFile), plan);
            return new PCDLRN.Application().PartPrograms.Open(WritePartProgram(dir), "");
        }

        private static List<string> Summary(PartProgram prg)
        {
            return prg.Commands.Cast<Command>().Select(c => (c.Type + " " + c.ID).Trim()).ToList();
        }

        [Fact]
        public void PlanXmlBecomesAlignmentFeaturesAndDimensionsInThePartProgram()
        {
            PartProgram prg = OpenPartProgram("Block.xml", out string plan);
            var results = new List<int>();

            HostThread.Run(() => CalypsoConverterImportPlanService.Import(plan, false, true, 0, results.Add));

            Assert.Equal(new[] { 1 }, results);
            List<string> commands = Summary(prg);
            // The manual alignment on copies of the features, then the DCC alignment on the plan's features, then the
            // dimensions, each in its group.
            Assert.Equal(new[]
            {
                "SET_COMMENT", "MAN_DCC_MODE", "EW_GROUP_START MAN_ALIGN",
                "CONTACT_PLANE_FEATURE Plane1_MAN", "CONTACT_CIRCLE_FEATURE Circle1_MAN",
                "START_ALIGN Basissystem_MAN", "LEVEL_ALIGN", "TRANS_ALIGN", "TRANS_ALIGN", "TRANS_ALIGN", "END_ALIGN", "EW_GROUP_END",
                "EW_GROUP_START DCC_ALIGN", "SET_COMMENT", "MAN_DCC_MODE",
                "CONTACT_PLANE_FEATURE Plane1", "CONTACT_CIRCLE_FEATURE Circle1",
                "START_ALIGN Basissystem", "LEVEL_ALIGN", "TRANS_ALIGN", "TRANS_ALIGN", "TRANS_ALIGN", "END_ALIGN", "EW_GROUP_END",
                "EW_GROUP_START Features", "EW_GROUP_END",
                "EW_GROUP_START Dimensions", "DIMENSION_START_LOCATION Diameter1", "DIMENSION_D_LOCATION", "DIMENSION_END_LOCATION",
                "DIMENSION_FLATNESS Flatness1", "EW_GROUP_END", "SET_COMMENT",
            }, commands);

            // The plan's alignment: level on Plane1, origin X and Y on Circle1, Z on Plane1 (host axis numbers 2, 3, 1).
            Command[] all = prg.Commands.Cast<Command>().ToArray();
            int start = Array.FindIndex(all, c => c.Type == OBTYPE.START_ALIGN && c.ID == "Basissystem");
            Assert.Equal("PLANE1", all[start + 1].GetText(ENUM_FIELD_TYPES.REF_ID, 0));
            Assert.Equal(new[] { "2 CIRCLE1", "3 CIRCLE1", "1 PLANE1" },
                all.Skip(start + 2).Take(3).Select(c => c.GetToggleValue(ENUM_FIELD_TYPES.AXIS) + " " + c.GetText(ENUM_FIELD_TYPES.REF_ID, 0)).ToArray());

            // The circle with its nominal position and diameter; the diameter and flatness with the plan's tolerances.
            Command circle = prg.Commands.Item("Circle1");
            Assert.Equal(new[] { "10", "20", "-5", "10" }, new[] { ENUM_FIELD_TYPES.THEO_X, ENUM_FIELD_TYPES.THEO_Y, ENUM_FIELD_TYPES.THEO_Z, ENUM_FIELD_TYPES.THEO_DIAM }
                .Select(f => circle.GetText(f, 0)).ToArray());
            Command diameter = all[Array.FindIndex(all, c => c.Type == OBTYPE.DIMENSION_D_LOCATION)];
            Assert.Equal(new[] { "10", "0.1", "0.1" }, new[] { ENUM_FIELD_TYPES.NOMINAL, ENUM_FIELD_TYPES.F_PLUS_TOL, ENUM_FIELD_TYPES.F_MINUS_TOL }
                .Select(f => diameter.GetText(f, 0)).ToArray());
            Assert.Equal("Circle1", prg.Commands.Item("Diameter1").GetText(ENUM_FIELD_TYPES.REF_ID, 1));
            Command flatness = prg.Commands.Item("Flatness1");
            Assert.Equal(new[] { "Plane1", "0.05" }, new[] { flatness.GetText(ENUM_FIELD_TYPES.REF_ID, 1), flatness.GetText(ENUM_FIELD_TYPES.F_PLUS_TOL, 0) });

            string log = File.ReadAllText(Path.Combine(Path.GetDirectoryName(plan), "Import.log"));
            Assert.Contains("Finish to convert xml file to PC-DMIS part program", log);
            Assert.DoesNotContain("|Error|", log);
        }

        [Fact]
        public void MalformedPlanXmlIsLoggedAndReportsFailureWithoutCommands()
        {
            PartProgram prg = OpenPartProgram("Broken.xml", out string plan);
            var results = new List<int>();

            HostThread.Run(() => CalypsoConverterImportPlanService.Import(plan, false, true, 0, results.Add));

            Assert.Equal(new[] { 0 }, results);
            Assert.Empty(Summary(prg));
            string log = File.ReadAllText(Path.Combine(Path.GetDirectoryName(plan), "Import.log"));
            Assert.Contains("|Error|Failed to convert xml file to PC-DMIS part program - There is an error in XML document", log);
        }

        /// <summary>
        /// A plan folder is read by the plan reader, which refuses to run after its expiry date: it shows its message
        /// box and leaves its status at 0, which the import's timer does not take as an end, so the import waits until the
        /// user cancels in the status window, then reports 0.
        /// </summary>
        [Fact]
        public void PlanFolderIsRefusedByTheExpiredPlanReaderAndEndsWhenCancelled()
        {
            string dir = Path.Combine(root, "Part7");
            Directory.CreateDirectory(dir);
            File.WriteAllText(Path.Combine(dir, "inspection"), "");
            PartProgram prg = new PCDLRN.Application().PartPrograms.Open(WritePartProgram(dir), "");
            // The host hands over a Windows path; MONO_IOMAP (tests/test.runsettings) maps it.
            string inFile = dir.Replace('/', '\\') + "\\inspection";
            var results = new List<int>();
            string cwd = Environment.CurrentDirectory;
            int resultsBeforeCancel;
            ZCal.Status_DEF readerStatus;
            StatusMessagesViewModel statusWindow;
            string statusBeforeCancel;
            try
            {
                // FileService writes the reader's mapping tables under the common documents folder, which Mono has not.
                Environment.CurrentDirectory = dir;
                HostThread.Run(() => CalypsoConverterImportPlanService.Import(inFile, false, true, 0, results.Add));

                // The reader's refusal: its message box, confirmed by the user.
                Form box = null;
                for (int i = 0; i < 400 && box == null; i++)
                {
                    Thread.Sleep(50);
                    box = System.Windows.Forms.Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.IsHandleCreated);
                }
                Assert.NotNull(box);
                box.Invoke((Action)box.Close);

                // Two ticks of the import's timer later it still waits.
                Thread.Sleep(2500);
                resultsBeforeCancel = results.Count;
                readerStatus = ((ZCal)Field(typeof(CalypsoConverterImportPlanService), "CalConverter")).Status;
                statusWindow = (StatusMessagesViewModel)Field(typeof(StatusMessageHelper), "statusViewModel");
                statusBeforeCancel = statusWindow.SingleStepProgressMsg;

                // The status window's Cancel button; the next tick ends the import.
                HostThread.Run(() => statusWindow.CancelCommand.Execute(null));
                for (int i = 0; i < 100 && results.Count == 0; i++) Thread.Sleep(50);
            }
            finally
            {
                Environment.CurrentDirectory = cwd;
            }

            Assert.Equal(0, resultsBeforeCancel);
            Assert.Equal(0, readerStatus.Task);
            Assert.Equal("license expired", readerStatus.TaskComment);
            Assert.Equal("Preparing the conversion...", statusBeforeCancel);
            Assert.Equal(new[] { 0 }, results);
            Assert.Equal("Reading the inspection plan was cancelled", statusWindow.SingleStepProgressMsg);
            Assert.Empty(Summary(prg));
            Assert.False(File.Exists(Path.Combine(dir, "Part7_KOMP.xml")));
            string log = File.ReadAllText(Path.Combine(dir, "Import.log"));
            Assert.Contains("Converting Inspection Plan to XML...", log);
            Assert.DoesNotContain("Reading the inspection plan is done", log);
        }

        private static string WritePartProgram(string dir)
        {
            string prg = Path.Combine(dir, "Block.prg");
            File.WriteAllText(prg, "PCDLRN STAND-IN PART PROGRAM\nNAME Block\nUNITS MM\n");
            return prg;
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
        }

        private static object Field(Type type, string name)
        {
            return type.GetField(name, BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
        }
    }
}
