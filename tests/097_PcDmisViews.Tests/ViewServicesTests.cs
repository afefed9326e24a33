/*
 * Exercises the PcDmisViews services that need no WPF. Settings objects are written to XML and
 * read back, a feature-based measurement routine is read into mini routines with nested groups,
 * command type codes are mapped to image names, colours and geometry, and the data folders are
 * resolved from HOME. Each file test works on its own GUID-named temp file or folder and deletes
 * it in finally, so no test depends on another's files.
 */
using System;
using System.IO;
using PcDmisViews.Services;
using PcDmisViews.Views;
using Xunit;

namespace PcDmisViews.Tests
{
    /// <summary>The parts of PcDmisViews that run without WPF: its settings file, command images and data folders.</summary>
    public class ViewServicesTests
    {
        [Fact]
        public void ExecutionTimeSettingsComeBackFromTheirXmlFile()
        {
            // A GUID name keeps parallel or repeated runs from reading a file left by another run.
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".xml");
            try
            {
                var settings = new ExecutionTimeSettings();
                settings.EstimationWindowSettings.CalibrationFilePath = "/tmp/calibration";
                settings.EstimationWindowSettings.SelectedCalibrationFiles.Add("fast.prm");
                settings.CalibrationWindowSettings.MainProbeName = "PROBE1";
                settings.CalibrationWindowSettings.TouchSpeedSettingsForTouchTriggerProbe.TouchSpeed2 = 6.5;
                // Only the values set above differ from a fresh object, so reading them back shows
                // that they passed through the file.
                settings.Serialize(file);

                var read = ExecutionTimeSettings.Deserialize(file);
                Assert.Equal("/tmp/calibration", read.EstimationWindowSettings.CalibrationFilePath);
                Assert.Equal(new[] { "fast.prm" }, read.EstimationWindowSettings.SelectedCalibrationFiles);
                Assert.Equal("PROBE1", read.CalibrationWindowSettings.MainProbeName);
                Assert.Equal(6.5, read.CalibrationWindowSettings.TouchSpeedSettingsForTouchTriggerProbe.TouchSpeed2);
                // The test never sets TouchSpeed4 or ResultFileName, so these two checks pass only
                // if the defaults of a new settings object survive the round trip unchanged.
                Assert.Equal(8, read.CalibrationWindowSettings.TouchSpeedSettingsForAnalogScanProbe.TouchSpeed4);
                Assert.Equal("My Machine Time Calibration", read.CalibrationWindowSettings.ResultFileName);
            }
            finally
            {
                // The delete runs even when an assertion fails, so no stray XML is left in the
                // temp folder.
                File.Delete(file);
            }
        }

        [Fact]
        public void DynamicInspectionFilesGiveTheMiniRoutinesAndTheirNames()
        {
            string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
            Directory.CreateDirectory(dir);
            try
            {
                string routineFile = Path.Combine(dir, "routine.xml");
                // One mini routine holds a marked feature followed by a group that wraps a
                // dimension, so reading it must keep both their order and their nesting.
                File.WriteAllText(routineFile,
                    "<FeatureBasedMeasurement><EntireRoutine Time=\"120\" TimeUpdatable=\"1\" />" +
                    "<MiniRoutine ID=\"MR1\" Time=\"30\"><Feature ID=\"CIR1\" Marked=\"1\" />" +
                    "<Group ID=\"GRP1\"><Dimension ID=\"LOC1\" /></Group></MiniRoutine></FeatureBasedMeasurement>");
                var routine = FeatureBasedMeasurement.XmlDeserialize(routineFile);
                Assert.Equal("120", routine.EntireRoutine.Time);
                // The command list keeps document order, with the feature first and the group
                // second, and the dimension stays inside the group rather than in the mini
                // routine's own list.
                MiniRoutine mini = Assert.Single(routine.MiniRoutineList);
                Assert.Equal("CIR1", Assert.IsType<FeatureElement>(mini.CommandDataList[0]).ID);
                var group = Assert.IsType<GroupElement>(mini.CommandDataList[1]);
                Assert.Equal("LOC1", Assert.IsType<DimensionElement>(Assert.Single(group.CommandDataList)).ID);

                string settingsFile = Path.Combine(dir, "settings.xml");
                var settings = new DynamicInspectionSettings();
                settings.MiniRoutineKeys.Add(new MiniRoutineItem { PartName = "BLOCK", MiniRoutineName = "MR1" });
                settings.XMLSerialize(settingsFile);
                // The part name is looked up in the file written above, which holds the single
                // BLOCK to MR1 key.
                Assert.Equal("MR1", new DynamicInspectionSettings().GetMiniRoutineName(settingsFile, "BLOCK"));
                // A part name with no key gives an empty string, not null.
                Assert.Equal("", new DynamicInspectionSettings().GetMiniRoutineName(settingsFile, "OTHER"));
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void CommandTypesGiveTheirImageAndColour()
        {
            // A constructed slot (505), a flatness (symbol 0x2301) of an ISO tolerance command (1303), an unknown type.
            Assert.Equal("Slot", DynamicInspectionCommandImageService.getImageName(505, 0));
            Assert.Equal("DarkGoldenrod", DynamicInspectionCommandImageService.getImageColorName(505));
            Assert.Equal("Flatness_Dim", DynamicInspectionCommandImageService.getImageName(1303, 0x2301));
            Assert.Equal("Red", DynamicInspectionCommandImageService.getImageColorName(1303));
            // An unknown type gets a null image name but still a colour, Gray.
            Assert.Null(DynamicInspectionCommandImageService.getImageName(99999, 0));
            Assert.Equal("Gray", DynamicInspectionCommandImageService.getImageColorName(99999));
            // Geometry for an unknown code falls back to the path data stored under "Unknown", and
            // the two checks after this one make sure known codes do not.
            Assert.Equal(DynamicInspectionCommandImageService.getImageGeometryPathData("Unknown"),
                DynamicInspectionCommandImageService.getImageGeometryPathData(99999, 0));
            Assert.NotEqual(DynamicInspectionCommandImageService.getImageGeometryPathData("Unknown"),
                DynamicInspectionCommandImageService.getImageGeometryPathData(505, 0));
            // A DCC linear open scan (10066) has its own icon.
            Assert.NotEqual(DynamicInspectionCommandImageService.getImageGeometryPathData("Unknown"),
                DynamicInspectionCommandImageService.getImageGeometryPathData(10066, 0));
        }

        [Fact]
        public void DataFoldersAreTheMachinesSpecialFolders()
        {
            string home = Environment.GetEnvironmentVariable("HOME");
            // The visible folder is HOME/Documents and the hidden one is HOME/.local/share, both
            // built from the HOME variable.
            Assert.Equal(Path.Combine(home, "Documents"), DynamicInspectionPathService.GetUserVisibleDataPath());
            Assert.Equal(Path.Combine(home, ".local/share"), DynamicInspectionPathService.GetUserHiddenDataPath());
            // Only the visible folder has to exist; nothing checks the hidden one.
            Assert.True(Directory.Exists(DynamicInspectionPathService.GetUserVisibleDataPath()));
        }
    }
}
