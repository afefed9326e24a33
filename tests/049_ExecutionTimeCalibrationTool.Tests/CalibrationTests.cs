using System;
using System.IO;
using System.Linq;
using System.Threading;
using ExecutionTimeCalibrationTool.Models;
using ExecutionTimeCalibrationTool.Services;
using Xunit;

// The PCDLRN stand-in is one in-process host shared by every test: no parallel runs.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ExecutionTimeCalibrationTool.Tests
{
    /// <summary>
    /// What of the Calibrate job builds without 097's settings classes: the routine's template
    /// (CalibrateRoutineTemplateBuilder.BuildAsync) and the probe files offered by the host's search order.
    /// </summary>
    public class CalibrationTests
    {
        [Fact]
        public void TheTemplateTimesTheSphereAndChangesToTheToolChangerProbe()
        {
            PartProgramTemplate template = CalibrateRoutineTemplateBuilder.BuildAsync(true, "MAIN", true, "CHANGER", false, false,
                50, 1, 2, 3, 4, new Vector { I = 0, J = 0, K = 1 }, Path.GetTempPath(), CancellationToken.None).Result;

            var elements = template.PartProgramElements;
            Assert.IsType<TipData>(elements.First());
            var diameter = elements.OfType<TraceField>().First(t => t.TraceName == Keywords.CalSphereDiameter);
            Assert.True(diameter.Mandatory);
            var sphere = elements.OfType<AutoSphere>().First();
            Assert.Equal($"GETTRACEVALUE(\"{Keywords.CalSphereDiameter}\")", sphere.TheoDiamExpr);
            Assert.Contains(elements.OfType<LoadProbe>(), p => p.FileName == "CHANGER");
            Assert.Contains(elements.OfType<LoadProbe>(), p => p.FileName == "MAIN");
            Assert.Contains(elements, e => e is FastProbeMode);
        }

        [Fact]
        public void ACancelledBuildGivesNoTemplate()
        {
            Assert.Null(CalibrateRoutineTemplateBuilder.BuildAsync(false, "MAIN", false, "", false, false,
                50, 1, 2, 3, 4, new Vector(), Path.GetTempPath(), new CancellationToken(true)).Result);
        }

        [Fact]
        public void ProbeFilesComeFromTheFoldersTheSearchOrderEnables()
        {
            string user = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "049_Tests", Guid.NewGuid().ToString("N"))).FullName;
            string routines = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "049_Tests", Guid.NewGuid().ToString("N"))).FullName;
            File.WriteAllText(Path.Combine(user, "SP25.prb"), "");
            File.WriteAllText(Path.Combine(routines, "sp25.prb"), "");
            File.WriteAllText(Path.Combine(routines, "TP20.prb"), "");
            var app = new PCDLRN.Application();
            app.WriteRegistryString("Option", "LoadProbeUserSearchDirectory", user, false);
            app.WriteRegistryString("Option", "DefaultPartProgram", routines, false);

            app.WriteRegistryInt("Option", "SearchOrder", 0x92, false);
            Assert.Equal(new[] { "SP25" }, PcdmisAutomationService.GetProbeNames(app));

            app.WriteRegistryInt("Option", "SearchOrder", 0x18, false);
            Assert.Equal(new[] { "SP25", "TP20" }, PcdmisAutomationService.GetProbeNames(app));
        }
    }
}
