/*
 * Tests the RoughnessEvaluation command on a synthetic sine trace. Trace plays the part of a
 * finished roughness scan with fixed settings, Create builds the command without its dialog, and
 * Prepared adds the trace, names the program and registers the dimensions. Evaluate repeats the
 * command's steps from finding the trace to filling the dimension values. The tests then check the
 * values, the section dimensions, the internal dimensions made after loading and the files
 * exported from the results.
 */
using System;
using System.IO;
using System.Reflection;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using RoughnessClassLibrary.Evaluation;
using RoughnessEvaluation.Models;
using RougnnessEvaluation.Models;
using WAIToolkit.StandIn;
using WAIToolkit.StandIn.Tests;
using Xunit;
using Command = CytaVik.CustomCommands.RoughnessEvaluation;

namespace RoughnessEvaluation.Tests
{
    /// <summary>
    /// The command's evaluation of the roughness trace it refers to, its internal dimensions and its profile export.
    /// The dialog, the charts and the PDF report need WPF and are followed through the code.
    /// </summary>
    public class RoughnessEvaluationTests : IDisposable
    {
        /// <summary>
        /// Each test gets its own instance of this class, so it also gets its own folder, which
        /// Dispose deletes.
        /// </summary>
        private readonly string m_Folder = Path.Combine(Path.GetTempPath(), "roughness-evaluation-" + Guid.NewGuid());

        public RoughnessEvaluationTests()
        {
            // This variable is process-wide; it points the settings folder into this test's folder
            // until Dispose clears it.
            Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", Path.Combine(m_Folder, "settings"));
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", null);
            // The folder is deleted recursively, and only if something created it.
            if (Directory.Exists(m_Folder)) Directory.Delete(m_Folder, true);
        }

        /// <summary>A roughness trace as RoughnessScan and ConstructedRoughnessScan leave it: heights and lengths in mm, its settings.</summary>
        class Trace : CytaVik.Toolkit.Command.Command, IRoughness
        {
            public Trace(ICommandManager i_Manager, string i_ID) : base(Guid.NewGuid(), Guid.NewGuid(), i_Manager, i_ID)
            {
            }

            public SerializableList<double> MeasuredValues { get; } = new SerializableList<double>();
            public double PointDistance => 0.0005;
            public double LambdaC => 0.8;
            public double LambdaS => 0.0025;
            /// <summary>
            /// 4.8 mm at 0.0005 mm gives the 9600 points of AddTrace, and Ln = 5 sections × 0.8 mm
            /// LambdaC = 4.0.
            /// </summary>
            public double Lt => 4.8;
            public double Ln => 4.0;
            public int NumberOfSections => 5;
            public int PreTravel => 1;
            public int PostTravel => 1;
        }

        // The command's constructor builds its WPF dialog, which can't be built under Mono: the test gives the command
        // what its field initializers and constructor give it besides the dialog.
        Command Create(HostCommandManager manager)
        {
            // The ID "RE1" reappears in the internal dimensions and in the export file names.
            var command = CommandWithoutDialog.Create<Command>(manager, Command.StaticCreationGUID, "RE1");
            // The names must match private fields: a missing one makes GetField return null, and
            // SetValue then throws NullReferenceException.
            Action<string, object> set = (name, value) =>
                typeof(Command).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).SetValue(command, value);
            set("roughnessScans", new System.Collections.Generic.List<IToolkitCommand>());
            set("profileResults", new ProfileResults());
            set("dimsHaveAdditionalParams", new DimsHaveAdditionalParams());
            // Exports land inside the test folder.
            command.ExportFolder = Path.Combine(m_Folder, "Exported Files");
            return command;
        }

        static Trace AddTrace(HostCommandManager manager)
        {
            // 4.8 mm, 0.5 um apart, heights 1 um * sin(2 pi x / 0.1 mm).
            var trace = new Trace(manager, "SCN1");
            // Point i lies at x = i × 0.0005 mm. With a period of 0.1 mm, that is 200 points per
            // wave and 48 waves, at an amplitude of 0.001 mm.
            for (int i = 0; i < 9600; i++)
            {
                trace.MeasuredValues.Add(0.001 * Math.Sin(2 * Math.PI * i * 0.0005 / 0.1));
            }
            // The trace must be in the manager for searchRoughnessScan to find it by ID.
            manager.Add(trace);
            return trace;
        }

        /// <summary>
        /// Invokes a private method by name; if several overloads share that name, GetMethod throws
        /// AmbiguousMatchException.
        /// </summary>
        static object Call(Command command, string method, params object[] args) =>
            typeof(Command).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(command, args);

        static T Field<T>(Command command, string name) =>
            (T)typeof(Command).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(command);

        // DoExecute (calculateProfile) names WPF's MessageBox and ends in the dialog's charts, so Mono can't compile it:
        // the test takes its steps between the message boxes and the dialog, as it joins them.
        static bool Evaluate(Command command)
        {
            var scan = command.searchRoughnessScan(command.ReferenceName, command);
            // A missing trace or one that is not a roughness trace stops here, before any value is
            // touched.
            if (scan == null) return false;
            // Values are zeroed first, so a trace that fails the data check leaves 0 in every
            // dimension.
            for (int i = 0; i < command.DimensionNames.Count; i++) command.DimensionActualValues[i] = 0;
            // The count is read before buildRoughnessParameters. When the parameters carry another
            // count (3 on the command against the trace's 5 in the section test), the section
            // dimensions are rebuilt with the command's count then in place.
            var reportingSectionNum = command.NumberOfRSections;
            var measuredValues = command.getRawProfiles(scan);
            var parameters = (RoughnessParameters)Call(command, "buildRoughnessParameters", scan);
            if (reportingSectionNum != parameters.numberOfRSections) Call(command, "refreshDimsWithNewSectionNum", command.NumberOfRSections);
            // The last argument is true for a metric program.
            var evaluationManager = new EvaluationManager(measuredValues, parameters, !command.isPartProgramInUnitInch());
            if (!evaluationManager.isDataValid()) return false;
            var iso4287Res = evaluationManager.calculateISO4287Results();
            var iso13565Res = evaluationManager.calculateISO13565Results();
            evaluationManager.calcDimsHaveAdditionalParams(Field<DimsHaveAdditionalParams>(command, "dimsHaveAdditionalParams"), iso4287Res);
            var profileResults = Field<ProfileResults>(command, "profileResults");
            profileResults.setResults(iso13565Res, iso4287Res);
            // The name-to-value dictionary fills DimensionActualValues by dimension name.
            Call(command, "updateDimensionsActuralValues", profileResults.buildNameValueDictionary());
            return true;
        }

        static Command Prepared(HostCommandManager manager, Func<HostCommandManager, Command> create, params string[] dimensions)
        {
            // "Block.prg" makes "Block" the prefix of every export file name.
            manager.PartProgram.Settings.Set("PartProgramName", "Block.prg");
            AddTrace(manager);
            var command = create(manager);
            command.ReferenceName = "SCN1";
            foreach (var name in dimensions)
            {
                // Each dimension is saved in microns and added to the displayed list as well.
                command.saveDimensionInfoToCommand(new DimensionDefinition(name, true, 0, 0, 0, 0) { Unit = RougnnessEvaluation.Properties.Resources.UnitMicron });
                command.DimensionNamesDisplayed.Add(name);
            }
            return command;
        }

        [Fact]
        public void TheReferencedTraceGivesTheDimensionsTheirValues()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Prepared(manager, Create, "Ra", "Rq", "Rz", "Rk", "Ra(1)", "Rmr");
                // A trace after the command is not a reference it can have.
                manager.Add(new Trace(manager, "SCN2"));

                Assert.True(Evaluate(command));
                Assert.Null(command.searchRoughnessScan("SCN2", command));

                // Parameters not customized: the trace's, LambdaF a third of Lt, travel in half LambdaC.
                Assert.Equal(1.6, command.LambdaF, 9);
                Assert.Equal(0.4, command.PreTravel, 9);
                // A sine of amplitude 1 um: Ra = 2/pi, Rq = 1/sqrt(2), Rz = 2 (um).
                Assert.Equal(2 / Math.PI, command.DimensionActualValues[0], 2);
                Assert.Equal(1 / Math.Sqrt(2), command.DimensionActualValues[1], 2);
                Assert.Equal(2, command.DimensionActualValues[2], 1);
                Assert.Equal(2 / Math.PI, command.DimensionActualValues[4], 2);
                Assert.InRange(command.DimensionActualValues[3], 0.5, 2.5);
                Assert.InRange(command.DimensionActualValues[5], 0.1, 100);
            }
        }

        [Fact]
        public void ASectionCountOfTheTraceRebuildsTheSectionDimensions()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Prepared(manager, Create, "Ra", "Rz(1)", "Rz(2)", "Rz(3)");
                // This is set below the trace's 5 sections.
                command.NumberOfRSections = 3;

                Assert.True(Evaluate(command));

                // The Rz section dimensions grow to five, and the displayed names follow.
                Assert.Equal(new[] { "Ra", "Rz(1)", "Rz(2)", "Rz(3)", "Rz(4)", "Rz(5)" }, command.DimensionNames);
                Assert.Equal(command.DimensionNames, command.DimensionNamesDisplayed);
                // Ra ≈ 0.64 and Rz ≈ 2 both fall within 0.5 to 2.5.
                Assert.All(command.DimensionActualValues, value => Assert.InRange(value, 0.5, 2.5));
            }
        }

        [Fact]
        public void ANonRoughnessCommandOrAShortTraceIsNotEvaluated()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Prepared(manager, Create, "Ra");
                // The command itself is no roughness trace.
                command.ReferenceName = "RE1";
                Assert.False(Evaluate(command));

                // 4400 points are needed: 0.4 mm pre-travel and five sections of 0.8 mm at 0.5 um.
                command.ReferenceName = "SCN1";
                var trace = (Trace)manager.GetCommand("SCN1");
                // This keeps indexes 0 to 8798, so 8799 heights remain.
                trace.MeasuredValues.RemoveRange(8799, trace.MeasuredValues.Count - 8799);
                Assert.False(Evaluate(command));
                // The 0 comes from the reset at the start of Evaluate.
                Assert.Equal(0, command.DimensionActualValues[0]);
            }
        }

        [Fact]
        public void InternalDimensionsAreMadeAfterLoadingAndDroppedBeforeSaving()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Prepared(manager, Create, "Ra", "Rz");
                command.DimensionsOutputType.SelectedIndex = 1;

                // After loading there are four internal commands: one with ID RE1 that reports,
                // one for each of Ra and Rz, and a last one reached by the empty name. None of
                // them is added to the manager, whose count stays at 2.
                command.DoAfterDeserialization();

                Assert.Equal(4, command.CommandsContainer.Count);
                Assert.Equal("RE1", command.CommandsContainer[0].Get("ID"));
                Assert.Equal(1, command.CommandsContainer[0].Get("REPORT_DIMENSION"));
                Assert.Same(command.CommandsContainer[1], command.Get("Ra"));
                Assert.Same(command.CommandsContainer[3], command.Get(""));
                Assert.Equal(2, manager.Commands.Count);

                // Before saving, every internal dimension is removed again.
                command.DoBeforeSerialization();

                Assert.False(command.Contains("RE1") || command.Contains("Ra") || command.Contains("Rz"));
            }
        }

        [Fact]
        public void TheProfilesAreExportedAsTextAndInTheProfileFormat()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Prepared(manager, Create, "Ra");
                Assert.True(Evaluate(command));
                var scan = command.searchRoughnessScan(command.ReferenceName, command);

                // exportProfileFile's reporter (its method names WPF's MessageBox when the scan is missing).
                foreach (var format in new[] { 1, 2 })
                {
                    // Index 1 exports text and index 2 exports the profile format.
                    command.ProfileFileType.SelectedIndex = format;
                    // The name joins the program name, the command ID, "Profiles" and a numeric
                    // stamp, as the patterns below show.
                    var fileName = command.getExportFileName(format == 1 ? ExportedFileTypeEnum.Text : ExportedFileTypeEnum.Raw);
                    // The reporter is filled as exportProfileFile fills it; of the ISO 4287 and
                    // ISO 13565 profiles, only the R profile of ISO 4287 follows the command's
                    // setting.
                    new RoughnessProfileReporter
                    {
                        ExportFormat = (RougnnessEvaluation.Models.Enums.ExportProfileFormatEnum)command.ProfileFileType.SelectedIndex,
                        ResultProfiles = Field<ProfileResults>(command, "profileResults"),
                        MeasuredValues = command.getRawProfiles(scan),
                        PointDistance = scan.PointDistance,
                        IsInMetric = !command.isPartProgramInUnitInch(),
                        IsDProfileRequired = command.IsDProfileRequired,
                        IsPProfileRequired = false,
                        IsWProfile13565Required = false,
                        IsRProfile13565Required = false,
                        IsWProfile4287Required = false,
                        IsRProfile4287Required = command.IsRProfile4287Required,
                        IsResultRequired = command.IsResultRequired,
                        Lt = command.Lt,
                        CommandId = command.ID,
                        ReferenceId = command.ReferenceName
                    }.writeToFile(fileName);

                    var lines = File.ReadAllLines(fileName);
                    if (format == 1)
                    {
                        Assert.Matches(@"Block_RE1_Profiles_[-0-9]+\.text$", fileName);
                        Assert.StartsWith("[Point Distance] :0", lines[0]);
                        Assert.Contains("[Ra](", string.Join("\n", lines));
                        // The D profile holds all 9600 trace points.
                        Assert.Contains("[D Profile]    Total number of points:9600", lines);
                        Assert.Contains(lines, line => line.StartsWith("[Iso4287 Roughness Profile]"));
                    }
                    else
                    {
                        Assert.Matches(@"Block_RE1_Profiles_[-0-9]+\.raw$", fileName);
                        // The header names the command and its reference.
                        Assert.Equal("Profil RE1_SCN1 4287RProfile (mm)", lines[0]);
                        Assert.EndsWith("points/scanline: 9600", lines[1]);
                        // D in um (x1000), then the R profile.
                        Assert.Equal(1.0, double.Parse(lines[2 + 50]), 6);
                        // More lines than header plus D profile means the R profile follows.
                        Assert.True(lines.Length > 2 + 9600);
                    }
                }
            }
        }

        [Fact]
        public void TheIso4287ReportWithTheMaterialRatioCurveCanBeChosen()
        {
            using (var manager = new HostCommandManager())
            {
                var command = Prepared(manager, Create, "Ra");

                // The edit window's PDF REPORT field; exportPdfFile draws the Rmr curve for index 3.
                command.PdfReport.Selected = "ISO 4287 with Rmr";

                Assert.Equal(3, command.PdfReport.SelectedIndex);
                // The PDF name carries the chosen report kind between the command ID and "Report".
                Assert.Matches(@"Block_RE1_ISO4287WithRmr_Report_[-0-9]+\.pdf$", command.getExportFileName(ExportedFileTypeEnum.Pdf));
            }
        }
    }
}
