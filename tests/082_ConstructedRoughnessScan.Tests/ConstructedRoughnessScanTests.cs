using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using ConstructedRoughnessScan.Models;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.MathTools;
using RoughnessClassLibrary.Models;
using WAIToolkit.StandIn;
using WAIToolkit.StandIn.Tests;
using Xunit;
using Command = CytaVik.CustomCommands.ConstructedRoughnessScan;

namespace ConstructedRoughnessScan.Tests
{
    /// <summary>
    /// The command's execution: a trace from a scan of the part program into MeasuredValues. Reading a data file
    /// (readFile) shows read errors in a WPF message box, so it can't be compiled under Mono and is followed through
    /// the code.
    /// </summary>
    public class ConstructedRoughnessScanTests
    {
        // The command's constructor builds its WPF dialog, which can't be built under Mono: the test gives the command
        // what its field initializers and constructor give it besides the dialog.
        static Command Create(HostCommandManager manager)
        {
            var command = CommandWithoutDialog.Create<Command>(manager, Command.StaticCreationGUID, "CRS1");
            Action<string, object> set = (name, value) =>
                typeof(Command).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).SetValue(command, value);
            set("scansAhead", new List<CytaVik.Toolkit.Command.IToolkitCommand>());
            set("scanPoints", new List<VectorPoint>());
            set("refScanID", string.Empty);
            set("scanPathManager", new RoughnessScanPathManager(command));
            return command;
        }

        // DoAfterExecute asks with a WPF message box when the trace is short, so it can't be compiled under Mono: after
        // DoExecute the test takes its step for a trace that passed the checks.
        static void Run(Command command)
        {
            ((IExecute)command).DoBeforeExecute();
            ((IExecute)command).DoExecute(null);
            var points = (List<VectorPoint>)typeof(Command).GetField("scanPoints", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(command);
            command.updateMeasuredValues(points, command.Lt, command.PointDistance);
        }

        [Fact]
        public void ScanByIdGivesItsHeightsAlongTheLine()
        {
            using (var manager = new HostCommandManager())
            {
                // A scan along X over 4.9 mm, 0.25 um apart, heights 1 um * cos(2 pi x / 0.1 mm), surface vector +Z.
                var scan = new HostScan(manager, "SCN1");
                for (int i = 0; i <= 19600; i++)
                {
                    double x = i * 0.00025;
                    scan.DataPoints.Add(new HostPoint(new Point3(x, 0, 0), new Point3(x, 0, 0.001 * Math.Cos(2 * Math.PI * x / 0.1))));
                }
                manager.Add(scan);
                var command = Create(manager);
                command.DataSource = Properties.Resources.DataSourceScan.ToUpper();
                command.DataSourceInfo = "scn1";

                Run(command);

                // Lt 4.8 at 0.0005: the middle 4.8 mm, one height every 0.5 um.
                Assert.Equal(9600, command.MeasuredValues.Count);
                Assert.Equal(0.001, command.MeasuredValues.Max(), 4);
                Assert.Equal(-0.001, command.MeasuredValues.Min(), 4);
            }
        }

        [Fact]
        public void ScanThatIsGoneGivesNoHeightsOfTheRunBefore()
        {
            using (var manager = new HostCommandManager())
            {
                var scan = new HostScan(manager, "SCN1");
                for (int i = 0; i <= 19600; i++)
                {
                    double x = i * 0.00025;
                    scan.DataPoints.Add(new HostPoint(new Point3(x, 0, 0), new Point3(x, 0, 0)));
                }
                manager.Add(scan);
                var command = Create(manager);
                command.DataSource = Properties.Resources.DataSourceScan.ToUpper();
                command.DataSourceInfo = "scn1";
                Run(command);
                Assert.Equal(9600, command.MeasuredValues.Count);

                // The next run names a scan the program no longer has: loading fails.
                command.DataSourceInfo = "scn2";
                Run(command);

                Assert.Empty(command.MeasuredValues);
            }
        }

        [Fact]
        public void SettingKeepsDifferingTravelsAsTheyAreRead()
        {
            // As the dialog reads a command's custom travels: before and after differ.
            var setting = new RoughnessSetting();
            setting.PreTravel = 2;
            setting.PostTravel = 0;

            Assert.Equal(2, setting.PreTravel);
            Assert.Equal(0, setting.PostTravel);
        }

        [Fact]
        public void CopyKeepsDifferingTravelsIntoASyncedSetting()
        {
            // A fresh metric setting has its travels synced; the copied one has before 2 and after 0.
            var source = new RoughnessSetting();
            source.PreTravel = 2;
            source.PostTravel = 0;
            var target = new RoughnessSetting(RoughnessParameterSystemEnum.Metric);

            target.copyFrom(source);

            Assert.Equal((2, 0), (target.PreTravel, target.PostTravel));
            Assert.Equal(source.Lt, target.Lt);
        }

        [Fact]
        public void InchSettingCountsItsPointsInMicroinches()
        {
            // Lt 0.19 inch at 20 microinches.
            Assert.Equal(9500, new RoughnessSetting(RoughnessParameterSystemEnum.English).pointCount());
            Assert.Equal(9600, new RoughnessSetting(RoughnessParameterSystemEnum.Metric).pointCount());
        }

        [Fact]
        public void PointFileReadsDecimalPointsInACommaLocale()
        {
            var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
            try
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
                var split = typeof(RoughnessScanPathManager).GetMethod("splitForVectorPointInput", BindingFlags.Instance | BindingFlags.NonPublic);
                var point = (VectorPoint)split.Invoke(new RoughnessScanPathManager(null), new object[] { "1.5, 2.25, -0.5, 0, 0, 1".Split(',') });

                Assert.Equal(1.5, point[0]);
                Assert.Equal(2.25, point[1]);
                Assert.Equal(-0.5, point[2]);
            }
            finally
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            }
        }
    }
}
