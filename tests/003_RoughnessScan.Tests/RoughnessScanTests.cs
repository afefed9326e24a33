/*
 * Runs the roughness scan command against a host command manager and checks the actions, requests
 * and inserted commands it produces. It also checks how the dialog's view model handles standards
 * and small-hole geometry. Create gives each command the same geometry: a support point at (10,
 * 20, 5) on a surface facing +Z, traced along +Y toward (10, 25, 5), with an avoidance move of 10.
 * Settings go to a temporary directory named by PCDMIS_SETTINGS_DIR. The constructor sets it and
 * Dispose removes it, so user settings written in one test do not outlive it.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;
using PcdmisSettings;
using RoughnessClassLibrary;
using RoughnessScan.Models;
using WAIToolkit.StandIn;
using WAIToolkit.StandIn.Tests;
using Xunit;
using Command = CytaVik.CustomCommands.RoughnessScan;

namespace RoughnessScan.Tests
{
    /// <summary>
    /// The command's execution on the stand-in machine. Storing the trace (updateMeasuredValues) asks with a WPF
    /// message box when the trace is short, so it can't be compiled under Mono and is followed through the code.
    /// </summary>
    public class RoughnessScanTests : IDisposable
    {
        /// <summary>
        /// A new path for each instance. The directory may never be created, hence the Exists check
        /// in Dispose.
        /// </summary>
        private readonly string m_Settings = Path.Combine(Path.GetTempPath(), "roughness-scan-" + Guid.NewGuid());

        public RoughnessScanTests()
        {
            // Set before any command or settings writer is created in the test.
            Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", m_Settings);
        }

        public void Dispose()
        {
            // Cleared before the delete, so later code does not keep writing to the removed path.
            Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", null);
            if (Directory.Exists(m_Settings)) Directory.Delete(m_Settings, true);
        }

        // The command's constructor builds its WPF dialog, which can't be built under Mono: the test gives the command
        // what its field initializers give it besides the dialog.
        static Command Create(HostCommandManager manager)
        {
            // RGH1 is the name the inserted commands are placed before in the auto-wrist test.
            var command = CommandWithoutDialog.Create<Command>(manager, Command.StaticCreationGUID, "RGH1");
            // Private fields are set by name through reflection. If a field is renamed, GetField
            // returns null and the SetValue call throws.
            Action<string, object> set = (name, value) =>
                typeof(Command).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).SetValue(command, value);
            set("writer", new PcdmisSettingsWriter());
            set("cwsScanMode", CWSScanModeEnum.DEFINEDSCAN);
            // The direction point is 5 along +Y from the support point, the same direction as
            // ScanLineVector.
            command.SupportPoint = new Point3(10, 20, 5);
            command.SupportPointVector = new Point3(0, 0, 1);
            command.DirectionPoint = new Point3(10, 25, 5);
            command.ScanLineVector = new Point3(0, 1, 0);
            // Avoidance move 1 with distance 10 puts a request 10 along SupportPointVector from
            // the support point, before and after the scan.
            command.AvoidanceMove = 1;
            command.AvoidanceMoveDistance = 10;
            return command;
        }

        [Fact]
        public void NeedleScanOnAPlaneTurnsTheTableHoldsThePinAndTracesLt()
        {
            using (var manager = new HostCommandManager())
            {
                manager.PartProgram.Sensor = new HostRoughnessSensor();
                manager.PartProgram.Settings.Set("HasRotaryTable", 1);
                var command = Create(manager);

                ((IExecute)command).DoExecute(manager.PartProgram.Execution);

                // DebugMessage may be null, so it is coalesced to an empty string before the
                // search.
                Assert.DoesNotContain("ERROR", manager.PartProgram.Settings.DebugMessage ?? string.Empty);
                // The table turns the scan direction (+Y) onto the tip's (+X); the pin is held around the trace of
                // Lt 4.8 at 2000 points a millimetre.
                Assert.Equal(new[] { "TABLE -90", "HOLD BEGIN", "SCAN 9601", "HOLD END" }, manager.PartProgram.Execution.Actions.ToArray());
                // Avoidance moves 10 above the support point before and after.
                Assert.Equal(new[] { "10, 20, 15", "10, 20, 15" },
                    manager.PartProgram.Execution.Requests.Select(r => r.Point.ToString()).ToArray());
                // The measured line starts at the support point and ends Lt further along +Y: 20 +
                // 4.8 = 24.8, compared to nine decimals.
                var line = (IMeasuredLine)command.Get("ScanLine");
                Assert.Equal(new Point3(10, 20, 5), line.DataPoints[0].MeasCentroid);
                Assert.Equal(24.8, line.DataPoints.Last().MeasCentroid.Y, 9);
            }
        }

        [Fact]
        public void CwsScanInASmallHoleMovesInFromTheCentreFirst()
        {
            using (var manager = new HostCommandManager())
            {
                manager.PartProgram.Sensor = new HostCWSSensor();
                var command = Create(manager);
                // Index 1 selects the small-hole surface, which the hole-rounding test also uses.
                command.SurfaceTypeToggle.SelectedIndex = 1;
                // With no avoidance move, the only request left is the support point.
                command.AvoidanceMove = 0;

                ((IExecute)command).DoExecute(manager.PartProgram.Execution);

                // Into the hole along its axis: the support point, then the scan along the direction point.
                Assert.Equal(new[] { "10, 20, 5" }, manager.PartProgram.Execution.Requests.Select(r => r.Point.ToString()).ToArray());
                // The count is computed from the command's own Lt and PointDensity, so the
                // assertion holds whatever values the command starts with.
                Assert.Equal(new[] { "SCAN " + (int)Math.Round(command.Lt * command.PointDensity + 1) }, manager.PartProgram.Execution.Actions.ToArray());
                var line = (IMeasuredLine)command.Get("ScanLine");
                // The theoretical line vector is the scan direction +Y.
                Assert.Equal(new Point3(0, 1, 0), line.TheoLineVector);
            }
        }

        [Fact]
        public void AutoWristInsertsTheTableMoveAndTheTipCommandItNeeds()
        {
            using (var manager = new HostCommandManager())
            {
                manager.PartProgram.Sensor = new HostRoughnessSensor();
                manager.PartProgram.Settings.Set("HasRotaryTable", 1);
                var command = Create(manager);
                command.AutoWrist = true;
                // With a clearance plane, a clearance move is inserted before and after the tip
                // change.
                command.UseClearancePlane = true;
                // A wall facing -Y traced at 45 degrees: the wrist reaches the wall, the table turns the trace.
                command.SupportPointVector = new Point3(0, -1, 0);
                // (1, 1, 0) lies 45 degrees between +X and +Y in the wall's plane.
                command.ScanLineVector = new Point3(1, 1, 0);

                command.insertAutoWrist();

                // Single() fails unless exactly one rotary table command was added.
                var table = manager.Commands.OfType<CytaVik.PCDMIS.IMoveRotaryTable>().Single();
                // The table turns by -45, as an absolute rotation, compared to six decimals.
                Assert.Equal(-45, table.OffsetAngleW, 6);
                Assert.Equal(CytaVik.PCDMIS.RotationTypeEnum.ROT_ABSOLUTE, table.RotationTypeW);
                // The commands inserted before RGH1, in order: clearance, the tip at A90 B0, then
                // clearance again.
                Assert.Equal(new[] { "CLEARANCE before RGH1", "TIP A90 B0 before RGH1", "CLEARANCE before RGH1" }, manager.PartProgram.Inserted.ToArray());
            }
        }

        [Fact]
        public void DialogRestoresTheStoredStandardAndSavesItBack()
        {
            using (var manager = new HostCommandManager())
            {
                manager.PartProgram.Sensor = new HostRoughnessSensor();
                var command = Create(manager);
                // Set before the view model is built, so its construction sees index 1.
                command.SelectedIndexOfStandard = 1;
                var viewModel = new RoughnessScan.Views.MainView.MainViewModel(command);

                // Assert.Same checks that the selected setting is the list's own element at index
                // 1, not a copy.
                Assert.Same(viewModel.ParameterSet.RoughnessSettings[1], viewModel.SelectedRoughnessSetting);
                viewModel.saveToCommand();
                Assert.Equal(1, command.SelectedIndexOfStandard);
            }
        }

        [Fact]
        public void RoundingASmallHoleKeepsTheWallPointsOnItsRadius()
        {
            using (var manager = new HostCommandManager())
            {
                manager.PartProgram.Sensor = new HostRoughnessSensor();
                var command = Create(manager);
                command.SurfaceTypeToggle.SelectedIndex = 1;
                // A diameter of 4 gives a radius of 2 around the hole's centre.
                command.SmallHoleDiameter = 4;
                var viewModel = new RoughnessScan.Views.MainView.MainViewModel(command);

                // The direction point (10, 25, 5) lies 5 from the centre and is pulled onto the
                // wall at 20 + 2 in Y.
                viewModel.roundBoundaryItems();

                // The hole's centre is the support point (10, 20, 5); the direction point is on the wall toward +Y.
                Assert.Equal(new Point3(10, 22, 5), viewModel.BoundaryPoints[viewModel.DirectionPointIndex].getPoint());
            }
        }

        [Fact]
        public void RoughnessSettingsAreRegisteredOnce()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Create(manager);
                command.initializeRegistryKeys();
                // A user setting with the search key RoughnessConeLengthInMM is written as 9
                // between the two registrations. The values read afterwards are still 10 and 4,
                // and the 9 does not appear.
                new PcdmisSettingsWriter().WriteUserSettingIfNotExist(new Setting { SearchKey = "RoughnessConeLengthInMM", DefaultValues = new[] { "9" } });
                command.initializeRegistryKeys();

                Assert.Equal(10.0, RoughnessRegistryService.GetUserSetting("Roughness", "ConeLargeDiameterInMM", 0.0));
                Assert.Equal(4.0, RoughnessRegistryService.GetUserSetting("Roughness", "ConeLengthInMM", 0.0));
                // The last argument is the fallback. MoveInFromSmallHoleCenter reads false even
                // though the fallback is true, so a stored value is found.
                Assert.False(RoughnessRegistryService.GetUserSetting("Roughness", "MoveInFromSmallHoleCenter", true));
            }
        }

        [Fact]
        public void CopyKeepsDifferingTravelsIntoASyncedSetting()
        {
            var source = new RoughnessSetting { PreTravel = 2, PostTravel = 0 };
            // SyncPreAndPostTravel on the target does not make the travels equal during the copy:
            // 2 and 0 come over as they are.
            var target = new RoughnessSetting { SyncPreAndPostTravel = true };

            target.copyFrom(source);

            Assert.Equal((2, 0), (target.PreTravel, target.PostTravel));
            // Lt is copied along with the travels.
            Assert.Equal(source.Lt, target.Lt);
        }
    }
}
