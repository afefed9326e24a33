/*
 * Runs the SurfaceScan custom command against host objects that record what it does. The nested
 * Program wires a command manager to a topography sensor, an alignment A1 and a point cloud, then
 * creates the command without its dialog and sets the region's center. The execution manager
 * collects motion requests and errors, the cloud collects scanned points and the live image keeps
 * the region shown. Each test therefore reads those collections after DoExecute, test and moveTo,
 * or DrawService.Redraw.
 */
using System.Linq;
using CytaVik.Toolkit.MathTools;
using SurfaceScan.Services;
using WAIToolkit.StandIn;
using WAIToolkit.StandIn.Tests;
using Xunit;

namespace SurfaceScan.Tests
{
    public class SurfaceScanTests
    {
        /// <summary>
        /// Disposing the Program disposes the manager, so each test wraps it in a using block.
        /// </summary>
        private sealed class Program : System.IDisposable
        {
            public readonly HostCommandManager Manager = new HostCommandManager();
            /// <summary>
            /// The sensor starts at 5.0; the first test expects 20.0 after the scan.
            /// </summary>
            public readonly HostTopographySensor Sensor = new HostTopographySensor { position = 5.0 };
            public readonly HostPointCloud Cloud;
            public readonly CytaVik.CustomCommands.SurfaceScan Command;

            /// <summary>
            /// Tests pass a machine-to-part transform for A1 or a cloud ID other than COP1.
            /// </summary>
            public Program(Transform i_MachineToPart = null, string i_CloudID = "COP1")
            {
                Manager.PartProgram.Sensor = Sensor;
                Manager.Add(new HostAlignment(Manager, "A1", null, i_MachineToPart));
                Cloud = new HostPointCloud(Manager, i_CloudID);
                Manager.Add(Cloud);
                // The command is made by CommandWithoutDialog from its creation GUID and receives
                // the name SURFSCAN_1.
                Command = CommandWithoutDialog.Create<CytaVik.CustomCommands.SurfaceScan>(Manager, CytaVik.CustomCommands.SurfaceScan.StaticCreationGUID, "SURFSCAN_1");
                Command.CenterOfROI = new Point3(10, 20, 30);
            }

            public HostExecutionManager Machine => Manager.PartProgram.Execution;

            public void Dispose() => Manager.Dispose();
        }

        [Fact]
        public void DoExecute_ScansTheRegionIntoTheReferencedPointCloudBetweenTwoAvoidanceMoves()
        {
            using (Program program = new Program())
            {
                program.Command.ReferenceCOPID = "COP1";
                // With moves on both sides, the requests are 10 above the center's Z, then the
                // center, then back: 30 + 10 = 40.
                program.Command.AvoidanceMove = (int)CytaVik.CustomCommands.SurfaceScan.AvoidanceMoveTypeEnum.Both;

                program.Command.DoExecute(program.Machine);

                // Width 0.91 and height 0.58 snap to the sensor's 4-pixel grid: 0.88 x 0.56.
                Assert.Equal(0.88, program.Command.ROIWidthInRoutineUnit, 9);
                Assert.Equal(0.56, program.Command.ROIHeightInRoutineUnit, 9);
                Assert.Equal(new[] { "10, 20, 40", "10, 20, 30", "10, 20, 40" }, program.Machine.Requests.Select(r => r.Point.ToString()));
                // 89 × 57 = 5073 scanned points land in the referenced cloud.
                Assert.Equal(89 * 57, program.Cloud.Points.Count);
                // Every point sits at the center's Z of 30.
                Assert.All(program.Cloud.Points, p => Assert.Equal(30.0, p.Z));
                // The sensor stood below the lower bound: the scan range was set first.
                Assert.Equal(20.0, program.Sensor.position);
                Assert.Empty(program.Machine.Errors);
            }
        }

        [Fact]
        public void DoExecute_ScansIntoThePointCloudPickedFromTheList_WhoseIDHasLowerCaseLetters()
        {
            // The cloud ID in mixed case checks that the lookup does not require upper case.
            using (Program program = new Program(i_CloudID: "Cop1"))
            {
                // The list's field initializer (skipped with the command's constructor).
                typeof(CytaVik.CustomCommands.SurfaceScan).GetField("searchResultantCopNameList", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                    .SetValue(program.Command, new System.Collections.Generic.List<string>());
                // Single throws unless the list returns exactly one ID.
                program.Command.ReferenceCOPID = program.Command.findCOPIDList(true).Single();

                program.Command.DoExecute(program.Machine);

                Assert.Empty(program.Machine.Errors);
                Assert.NotEmpty(program.Cloud.Points);
            }
        }

        [Fact]
        public void DoExecute_ShowsAnErrorAndDoesNothingInManualModeOrWithoutThePointCloud()
        {
            using (Program program = new Program())
            {
                // The first run is made in manual mode, and the second misses its cloud because
                // COP9 does not exist.
                program.Manager.PartProgram.Settings.Add(true, new CytaVik.Toolkit.Command.CommandData.ToolkitMetaData("ManualMode"));
                program.Command.ReferenceCOPID = "COP1";
                program.Command.DoExecute(program.Machine);

                program.Manager.PartProgram.Settings.Set("ManualMode", false);
                program.Command.ReferenceCOPID = "COP9";
                program.Command.DoExecute(program.Machine);

                // Each failed run adds one error in order, and neither issues a move or writes a
                // point.
                Assert.Equal(new[] { Properties.Resources.ExecutionDCCModeRequiredWarning, Properties.Resources.PointCloudIsMissing },
                    program.Machine.Errors.Select(e => e.Message));
                Assert.Empty(program.Machine.Requests);
                Assert.Empty(program.Cloud.Points);
            }
        }

        [Fact]
        public void TestScanAndMoveTo_RunTheCommandNowAtTheRegionGiven_TheTestScanIntoItsOwnCloud()
        {
            using (Program program = new Program())
            {
                program.Command.ReferenceCOPID = "COP1";
                // prepareTestData runs before test, which relies on it.
                program.Command.prepareTestData();

                // The referenced cloud stays empty because the test scan writes into its own
                // cloud.
                program.Command.test(new Point3(1, 2, 3), 0.88, 0.56, 0, 10.0);
                program.Command.moveTo(new Point3(4, 5, 6));

                // Where the region's pixel grid puts it (to 4 decimals).
                Assert.Equal(new[] { "1, 2, 3", "4, 5, 6" }, program.Machine.Requests.Select(r => r.Point.ToString()));
                Assert.Empty(program.Cloud.Points);
            }
        }

        [Fact]
        public void Redraw_ShowsTheRegionInTheLiveImageInMachineCoordinates()
        {
            // Part is machine shifted by (0, 0, -100).
            using (Program program = new Program(new Transform(new[] { 1.0, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, -100, 0, 0, 0, 1 })))
            {
                // The part program's alignments are read first, so the command holds A1 and its
                // transform when Redraw runs.
                program.Command.getAlignmentsFromPartProgram();

                DrawService.Redraw(program.Command, new Point3(1, 2, 3), 0.88, 0.56);

                System.Tuple<Point3, double, double> shown = program.Manager.PartProgram.LiveImageView.ShownROI;
                // Part Z 3 with the part shifted by −100 gives machine Z 3 + 100 = 103; X and Y
                // are unchanged.
                Assert.Equal(new Point3(1, 2, 103), shown.Item1);
                Assert.Equal(0.88, shown.Item2);
                // Redraw clears the CAD selection exactly once.
                Assert.Equal(1, program.Manager.PartProgram.CAD.UnselectCount);
            }
        }
    }
}
