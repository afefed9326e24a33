/*
 * Covers three paths through the PCDLRN host. An adaptive circle scan strategy is written by
 * AutoCircle.CreateCommand, saved, reopened and read back into a fresh strategy object. A plane
 * circle strategy, whose constructor flag picks the touch-trigger or the scanning strategy name,
 * is round-tripped through one command in memory. ConnectToPcdmis must return the running host,
 * whose active program and system documents folder ProbeTipService uses to list probe files.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Xunit;
using PCDLRN;
using CytaVik.BaseToolkitStrategies.Strategies;
using PcdmisAutomationHelper.AdaptiveStrategies;
using PcdmisAutomationHelper.Services;
using PcdmisAutomationHelper.Strategies;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Services;
using WAIToolkit.MathTools;

namespace RalraNor.Tests
{
    public class StrategyAndHostTests
    {
        [Fact]
        public void AnAdaptiveScanStrategyTravelsWithItsFeatureThroughTheSavedFile()
        {
            PartProgram program = Host.NewProgram("strategy.prg");
            // Every setting here is read back after save and reopen; ControlElement Y = -5 also
            // checks that a negative coordinate keeps its sign.
            var strategy = new AdaptiveCircleScanStrategy
            {
                UseFormTolerance = true, FormTolerance = 0.01, SurfaceType = SurfaceTypes.Ground, FilterType = FilterTypeEnum.LowPass,
                UPR = 50, ControlElementType = ControlElementTypeEnum.SPHERICAL, ControlElement = new Point3Dto { X = 5, Y = -5, Z = 12 },
                ScanSpeed = 20
            };
            var circle = new AutoCircle { ID = "CIR1", SelectedStrategy = strategy };
            circle.RemeasFeatID.AddRange(new[] { "", "", "" });
            circle.CreateCommand(program);
            program.Save();
            program.Close();

            // Item(1) is taken as the circle, as it is the only command this test adds to the new
            // program.
            Command saved = Host.App.PartPrograms.Open(program.FullName, "").Commands.Item(1);
            Assert.Equal("ADAPTIVE_CIRCLE_SCAN", saved.GetText(ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0));
            var read = new AdaptiveCircleScanStrategy();
            // fromPcdmisCommand fills the strategy assigned to the AutoCircle, so read holds the
            // values after the call although the AutoCircle itself is discarded.
            new AutoCircle { SelectedStrategy = read }.fromPcdmisCommand(saved);
            Assert.True(read.UseFormTolerance);
            Assert.Equal(0.01, read.FormTolerance);
            Assert.Equal(SurfaceTypes.Ground, read.SurfaceType);
            Assert.Equal(FilterTypeEnum.LowPass, read.FilterType);
            Assert.Equal(ControlElementTypeEnum.SPHERICAL, read.ControlElementType);
            Assert.Equal(-5, read.ControlElement.Y);
            Assert.Equal(20, read.ScanSpeed);
        }

        [Theory]
        [InlineData(true, "TTP_PLANE_CIRCLE")]
        [InlineData(false, "ADAPTIVE_PLANE_CIRCLE_SCAN")]
        public void APlaneCircleStrategyNamesTouchTriggerOrScanning(bool isTTP, string strategyName)
        {
            Command cmd = Host.NewProgram("plane.prg").Commands.Add(OBTYPE.CONTACT_PLANE_FEATURE, true);
            // toPcdmisCommand takes the command by ref and must return true; one nominal path
            // point at X = 20 is enough to check that the path survives.
            Assert.True(new AdaptivePlaneCircleScanStrategy(isTTP)
            {
                NumOfCircle = 3, FirstDiameter = 40,
                NominalPath = new List<Point3Dto> { new Point3Dto { X = 20, K = 1 } }, NominalPathPointType = new List<int> { 0 }
            }.toPcdmisCommand(ref cmd));

            Assert.Equal(strategyName, cmd.GetText(ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0));
            var read = new AdaptivePlaneCircleScanStrategy(isTTP);
            Assert.True(read.fromPcdmisCommand(cmd));
            Assert.Equal(3, read.NumOfCircle);
            Assert.Equal(40, read.FirstDiameter);
            Assert.Equal(20, read.NominalPath[0].X);
        }

        [Fact]
        public void ConnectToPcdmisReachesTheRunningHostAndListsItsProbeFiles()
        {
            Application app = ApplicationService.ConnectToPcdmis();
            Assert.NotNull(app);
            PartProgram program = Host.NewProgram("connect.prg");
            // Creating a program through Host must make it the host's active program, the same
            // object and not just an equal one.
            Assert.Same(program, app.ActivePartProgram);

            // PUBLIC is set to a fresh temporary folder before the documents folder is asked for;
            // the files below go into whatever folder GetSystemDocuments returns.
            Environment.SetEnvironmentVariable("PUBLIC", Path.GetDirectoryName(Host.TempFile("public")));
            string documents = app.GetSystemDocuments(true);
            File.WriteAllText(Path.Combine(documents, "PROBE_A.prb"), "");
            File.WriteAllText(Path.Combine(documents, "probe_b.prb"), "");
            File.WriteAllText(Path.Combine(documents, "notes.txt"), "");

            // Only the two .prb files may come back, both in lower case, and notes.txt must be
            // left out; Sort makes the check independent of listing order.
            var names = ProbeTipService.GetAvailableProbeNames(app);
            names.Sort();
            Assert.Equal(new[] { "probe_a.prb", "probe_b.prb" }, names);
        }
    }
}
