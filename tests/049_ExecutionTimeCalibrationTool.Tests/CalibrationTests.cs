/*
 * Tests the calibration tool's non-UI logic. CalibrateRoutineTemplateBuilder.BuildAsync yields a
 * PartProgramTemplate of elements, PartProgramBuilder turns those elements into commands of a
 * routine created through PCDLRN.Application, and that routine is executed.
 * PcdmisAutomationService reads the host's registry options for probe folders, search order and
 * speeds. MainViewModel saves and loads its choices under the folder named by the PUBLIC
 * environment variable. Async methods are waited on with .Result.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using ExecutionTimeCalibrationTool.Models;
using ExecutionTimeCalibrationTool.Models.Toolkits;
using ExecutionTimeCalibrationTool.Services;
using Xunit;

// The PCDLRN stand-in is one in-process host shared by every test: no parallel runs.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ExecutionTimeCalibrationTool.Tests
{
    /// <summary>
    /// The Calibrate job's logic that loads without WPF: the routine's template (CalibrateRoutineTemplateBuilder.BuildAsync),
    /// its commands built into a new routine (PartProgramBuilder.BuildAsync) and run, and the probe files offered by the
    /// host's search order.
    /// </summary>
    public class CalibrationTests
    {
        [Fact]
        public void TheTemplateTimesTheSphereAndChangesToTheToolChangerProbe()
        {
            PartProgramTemplate template = CalibrateRoutineTemplateBuilder.BuildAsync(true, "MAIN", true, "CHANGER", false, false,
                50, 1, 2, 3, 4, new Vector { I = 0, J = 0, K = 1 }, Path.GetTempPath(), CancellationToken.None).Result;

            var elements = template.PartProgramElements;
            // The template opens with TipData. The calibration sphere diameter is a mandatory
            // trace, and the sphere takes its theoretical diameter from that trace by expression.
            Assert.IsType<TipData>(elements.First());
            var diameter = elements.OfType<TraceField>().First(t => t.TraceName == Keywords.CalSphereDiameter);
            Assert.True(diameter.Mandatory);
            var sphere = elements.OfType<AutoSphere>().First();
            Assert.Equal($"GETTRACEVALUE(\"{Keywords.CalSphereDiameter}\")", sphere.TheoDiamExpr);
            // The template loads both the tool-changer probe and the main probe.
            Assert.Contains(elements.OfType<LoadProbe>(), p => p.FileName == "CHANGER");
            Assert.Contains(elements.OfType<LoadProbe>(), p => p.FileName == "MAIN");
            Assert.Contains(elements, e => e is FastProbeMode);
        }

        [Fact]
        public void TheTemplateTimesWhatItCountsAfterQueuedMotionAndProbesTheMinusYSideInEveryFastProbePass()
        {
            var elements = CalibrateRoutineTemplateBuilder.BuildAsync(true, "MAIN", true, "CHANGER", false, true,
                50, 1, 2, 3, 4, new Vector { I = 0, J = 0, K = 1 }, Path.GetTempPath(), CancellationToken.None).Result.PartProgramElements;
            // At gives the index of the last Assign to a variable, or -1 if there is none, which
            // would shift the ranges below.
            int At(string variable) => elements.FindLastIndex(e => e is Assign a && a.DestVar == variable);
            // Divisor parses the integer after the last '/' of the last Assign to the variable: an
            // expression ending in "/4" gives 4. It throws if there is no such Assign or the tail
            // is not an integer.
            int Divisor(string variable) { string x = elements.OfType<Assign>().Last(a => a.DestVar == variable).Expression; return int.Parse(x.Substring(x.LastIndexOf('/') + 1)); }

            // The count of tips between the V1 and V2 assignments must equal the divisor of
            // TIME_PER_TIP. Tool changes between V9 and V10 must likewise equal the divisor of
            // TIME_PER_TOOLCHANGE.
            Assert.Equal(elements.Skip(At("V1")).Take(At("V2") - At("V1")).Count(e => e is TipData), Divisor("TIME_PER_TIP"));
            Assert.Equal(elements.Skip(At("V9")).Take(At("V10") - At("V9")).Count(e => e is LoadProbe), Divisor("TIME_PER_TOOLCHANGE"));
            // Every elapsed-time assignment must come right after an ExecutionAwait, so the clock
            // is read only after queued motion ends.
            Assert.All(elements.OfType<Assign>().Where(a => a.Expression.StartsWith("FORMAT(ELAPSEDEXECUTIONTIME()")),
                a => Assert.IsType<ExecutionAwait>(elements[elements.IndexOf(a) - 1]));
            // Every vector point's target Y expression must equal its theoretical Y expression.
            Assert.All(elements.OfType<AutoVectorPoint>(), p => Assert.Equal(p.TargetYExpr, p.TheoYExpr));
            // The first fast-probe command after loop F1 must switch fast probing ON.
            Assert.Equal(FastProbeModeEnum.ON, elements.Skip(elements.FindIndex(e => e is Loop l && l.ID == "F1")).OfType<FastProbeMode>().First().Mode);
        }

        [Fact]
        public void DistancesWrittenAsExpressionsAndAClearPointMoveAreReadBackAndWrittenAgain()
        {
            var app = new PCDLRN.Application();
            PCDLRN.PartProgram prg = app.PartPrograms.CreateRoutine(Path.Combine(Path.GetTempPath(), "049_Tests", Guid.NewGuid().ToString("N") + ".prg"), string.Empty, "CMM1", "MAIN");

            // Each distance is written with an expression and must be read back from its own
            // command.
            Assert.True(new PrehitDistance().fromPcdmisCommand(new PrehitDistance { UseExpression = true, DistanceExpression = Keywords.PrehitD }.CreateCommand(prg)));
            Assert.True(new RetractDistance().fromPcdmisCommand(new RetractDistance { UseExpression = true, DistanceExpression = Keywords.RetractD }.CreateCommand(prg)));
            // Move wraps an existing clear-point command, and writing it again must keep that
            // command type.
            var clearPoint = new Move(prg.Commands.Add(PCDLRN.OBTYPE.MOVE_CLEARPOINT, true));
            Assert.Equal(PCDLRN.OBTYPE.MOVE_CLEARPOINT, clearPoint.CreateCommand(prg).Type);
        }

        [Fact]
        public void ASelectBuiltFromItsCommandKeepsItsExpression()
        {
            var app = new PCDLRN.Application();
            PCDLRN.PartProgram prg = app.PartPrograms.CreateRoutine(Path.Combine(Path.GetTempPath(), "049_Tests", Guid.NewGuid().ToString("N") + ".prg"), string.Empty, "CMM1", "MAIN");

            Assert.Equal("V1", new Select(new Select { Expression = "V1" }.CreateCommand(prg)).Expression);
        }

        [Fact]
        public void ACancelledBuildGivesNoTemplate()
        {
            // A token cancelled beforehand makes the build give null rather than throw.
            Assert.Null(CalibrateRoutineTemplateBuilder.BuildAsync(false, "MAIN", false, "", false, false,
                50, 1, 2, 3, 4, new Vector(), Path.GetTempPath(), new CancellationToken(true)).Result);
        }

        [Fact]
        public void ProbeFilesComeFromTheFoldersTheSearchOrderEnables()
        {
            string user = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "049_Tests", Guid.NewGuid().ToString("N"))).FullName;
            string routines = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "049_Tests", Guid.NewGuid().ToString("N"))).FullName;
            // Both folders hold an SP25 probe file, differing in case, and the routines folder
            // also holds TP20.
            File.WriteAllText(Path.Combine(user, "SP25.prb"), "");
            File.WriteAllText(Path.Combine(routines, "sp25.prb"), "");
            File.WriteAllText(Path.Combine(routines, "TP20.prb"), "");
            var app = new PCDLRN.Application();
            app.WriteRegistryString("Option", "LoadProbeUserSearchDirectory", user, false);
            app.WriteRegistryString("Option", "DefaultPartProgram", routines, false);

            // The two search-order values must give the two lists asserted; SP25 appears only once
            // in each list.
            app.WriteRegistryInt("Option", "SearchOrder", 0x92, false);
            Assert.Equal(new[] { "SP25" }, PcdmisAutomationService.GetProbeNames(app));

            app.WriteRegistryInt("Option", "SearchOrder", 0x18, false);
            Assert.Equal(new[] { "SP25", "TP20" }, PcdmisAutomationService.GetProbeNames(app));
        }

        [Fact]
        public void TheTemplateBecomesTheCommandsOfANewRoutineThatRunsInCalibrationMode()
        {
            // Points PUBLIC at a fresh folder before the view model is built, so what it writes
            // does not meet another test's files.
            Environment.SetEnvironmentVariable("PUBLIC", Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "049_Tests", Guid.NewGuid().ToString("N"))).FullName);
            var viewModel = new Views.MainView.MainViewModel();
            viewModel.Settings.CalibrationWindowSettings.PreferUseShankIJK = true;
            PartProgramTemplate template = CalibrateRoutineTemplateBuilder.BuildAsync(false, "MAIN", false, "", true, false,
                50, 1, 2, 3, 4, new Vector { I = 0, J = 0, K = 1 }, viewModel.CalibrationFileFolder, CancellationToken.None).Result;
            var app = new PCDLRN.Application();
            string file = Path.Combine(Path.GetTempPath(), "049_Tests", Guid.NewGuid().ToString("N") + ".prg");
            PCDLRN.PartProgram prg = app.PartPrograms.CreateRoutine(file, string.Empty, "CMM1", "MAIN");
            // Removes the routine's own tip command, so the built routine must hold exactly one
            // probe load for MAIN.
            PcdmisAutomationService.RemoveTipCommand(prg);

            Assert.True(PartProgramBuilder.BuildAsync(prg, true, template, viewModel, CancellationToken.None).Result);

            Assert.Equal(1, prg.PartProgramSettings.AutoAdjustPh9);
            Assert.True(prg.EditWindow.Visible);
            // Progress advances once per template element.
            Assert.Equal(template.PartProgramElements.Count, viewModel.ProgressValue);
            var commands = prg.Commands.Cast<PCDLRN.Command>().ToList();
            Assert.Single(commands, c => c.Type == PCDLRN.OBTYPE.GET_PROBE_DATA && c.LoadProbeCommand.FileName == "MAIN");
            Assert.Contains(commands, c => c.Type == PCDLRN.OBTYPE.CONTACT_SPHERE_FEATURE);
            // 104's ExecutionAwait and 002's ExcelFormReport, added by their creation GUIDs.
            Assert.Equal(template.PartProgramElements.Count(e => e is ExecutionAwait || e is ExcelFormReport),
                commands.Count(c => c.Type == PCDLRN.OBTYPE.EXTERNAL_COMMAND));

            // Calibration mode is set before the run, and afterwards the routine must report it
            // and every command must be marked executed.
            PcdmisAutomationService.SetCalibrationMode(prg, true);
            Assert.True(PartProgramExecutor.ExecuteAsync(prg).Result);
            Assert.True(prg.ExecutionTimeCalibrationMode);
            Assert.All(commands, c => Assert.True(c.Executed));
        }

        [Fact]
        public void SpeedsArePercentsOfTheTopSpeedUnlessTheHostUsesAbsoluteSpeeds()
        {
            var app = new PCDLRN.Application();
            app.WriteRegistryBool("Option", "AbsoluteSpeeds", false, false);
            app.WriteRegistryString("Option", "TopSpeed", "500", false);

            Assert.False(PcdmisAutomationService.UseAbsoluteSpeeds(app));
            // A speed of 250 against a top speed of 500 is 50 percent.
            Assert.Equal(50, PcdmisAutomationService.ConvertToPercentageValue(250, PcdmisAutomationService.GetTopSpeed(app)));
        }

        [Fact]
        public void TheChoicesOfTheWindowAreKeptInSettingsXml()
        {
            Environment.SetEnvironmentVariable("PUBLIC", Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "049_Tests", Guid.NewGuid().ToString("N"))).FullName);
            var first = new Views.MainView.MainViewModel { ResultFileName = "Timing", SelectedProbeName = "MAIN", UseToolChanger = true, SelectedProbeNameForToolChanger = "CHANGER", FastProbeOn = true };
            // A second view model must load these saved choices when it is built.
            first.saveSettings();

            var again = new Views.MainView.MainViewModel();
            Assert.Equal(("Timing", "MAIN", true, "CHANGER", true),
                (again.ResultFileName, again.SelectedProbeName, again.UseToolChanger, again.SelectedProbeNameForToolChanger, again.FastProbeOn));
        }
    }
}
