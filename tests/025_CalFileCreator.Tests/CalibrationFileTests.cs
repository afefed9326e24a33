/*
 * Runs the calibration-file creator against a gauge program opened in a host shared by all tests,
 * checking the written CAL file, the cancelled run and that a collected view model's finalizer
 * leaves the container alone. Each program test copies the gauge into a fresh folder, connects a
 * creator to the host, then runs createCALFileAsync synchronously through Result. The last test
 * swaps the static Cannoli.IoC.Current for a counting container and puts the old one back
 * afterwards, since that slot is global.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Xml.Linq;
using CalFileCreator.Services;
using CalFileCreator.Views.MainView;
using Xunit;

// The PCDLRN stand-in is one in-process host shared by every test: no parallel runs.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CalFileCreator.Tests
{
    /// <summary>
    /// The job the window starts (MainViewModel.createCALFile: createCALFileAsync, then the copy to the gauge's share,
    /// which is followed only): the hits after the last END_ALIGN of the active part program into &lt;name&gt;.CAL beside it.
    /// </summary>
    public class CalibrationFileTests
    {
        static PCDLRN.PartProgram OpenGauge()
        {
            // A new GUID folder per call keeps each test's Gauge.CAL apart, so the cancelled run's
            // missing-file check is not upset by a file the other test wrote.
            string dir = Path.Combine(Path.GetTempPath(), "025_CalFileCreator.Tests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            string prg = Path.Combine(dir, "Gauge.prg");
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", "Gauge.prg"), prg);
            // The host opens the copy, so part.FullName names the temp folder, where the CAL file
            // is then expected.
            return new PCDLRN.Application().PartPrograms.Open(prg, "");
        }

        /// <summary>
        /// Surface points (not the ball centre): the ball centre's tip radius is read through
        /// System.Type.GetTypeFromProgID("PCDLRN.PointData"), which Mono does not carry, so that branch is followed only.
        /// </summary>
        [Fact]
        public void HitsAfterTheAlignmentGoToTheCalFileBesideTheProgram()
        {
            PCDLRN.PartProgram part = OpenGauge();
            var viewModel = new MainViewModel();
            var creator = new CalibrationFileCreator(viewModel, false);
            creator.connectToPcdmis();

            // Result blocks until the task finishes, so the file is read only after it has been
            // written.
            Assert.True(creator.createCALFileAsync(new CancellationTokenSource().Token).Result);

            string cal = Path.Combine(Path.GetDirectoryName(part.FullName), "Gauge.CAL");
            Assert.Equal(cal, viewModel.CALFileName);
            XElement sequence = XElement.Load(cal);
            Assert.Equal("Sequence", sequence.Name.LocalName);
            Assert.Equal("Gauge.prg", (string)sequence.Attribute("name"));
            var records = sequence.Elements("Record").ToList();
            // Five records in program order: two point hits, two scan hits of one circle, then a
            // later point hit.
            Assert.Equal(new[] { "PNT1_Point1", "PNT1_Point2", "CIR1_Scan1", "CIR1_Scan2", "PNT3_Point1" },
                records.Select(r => (string)r.Attribute("label")));
            Assert.Equal(new[] { "PtMeas", "PtMeas", "ScanOnCurve", "ScanOnCurve", "PtMeas" },
                records.Select(r => (string)r.Attribute("type")));
            XElement first = records[0].Element("Point");
            Assert.Equal(new[] { 10.0, 20.0, 30.0, 0.0 }, new[] { "X", "Y", "Z", "ER" }.Select(n => (double)first.Element(n)));
            // The scan record CIR1_Scan1 carries two Point elements.
            Assert.Equal(2, records[2].Elements("Point").Count());
            Assert.Equal(100, viewModel.ProgressValue);
        }

        [Fact]
        public void ACancelledRunWritesNoFile()
        {
            PCDLRN.PartProgram part = OpenGauge();
            var viewModel = new MainViewModel();
            var creator = new CalibrationFileCreator(viewModel, false);
            creator.connectToPcdmis();
            var cancel = new CancellationTokenSource();
            cancel.Cancel();

            // With the token already cancelled the task faults; Result wraps its exception in an
            // AggregateException, whose inner message is the localised OperationCancelled text.
            var error = Assert.Throws<AggregateException>(() => creator.createCALFileAsync(cancel.Token).Result);

            Assert.Equal(LanguageManager.Instance["OperationCancelled"], error.InnerException.Message);
            Assert.False(File.Exists(Path.Combine(Path.GetDirectoryName(part.FullName), "Gauge.CAL")));
            // IsCreatingCAL is back to false even though the run failed.
            Assert.False(viewModel.IsCreatingCAL);
        }

        /// <summary>
        /// Counts every instance request in Resolved, so the test can see whether anything reached
        /// the container.
        /// </summary>
        private class CountingIoC : Cannoli.IoC
        {
            public int Resolved;
            private class Locator : CommonServiceLocator.ServiceLocatorImplBase
            {
                public CountingIoC Owner;
                /// <summary>
                /// Interlocked, because a request could come from the finalizer thread rather than
                /// the test's; every request returns a new Mediator.
                /// </summary>
                protected override object DoGetInstance(System.Type i_Type, string i_Key) { System.Threading.Interlocked.Increment(ref Owner.Resolved); return new Cannoli.v5_0.Messaging.Mediator(); }
                protected override System.Collections.Generic.IEnumerable<object> DoGetAllInstances(System.Type i_Type) => new object[0];
            }
            /// <summary>
            /// Each read of Container makes a new locator, but Owner points all of them at this one
            /// counter.
            /// </summary>
            public override CommonServiceLocator.IServiceLocator Container => new Locator { Owner = this };
            public override void Reset() { }
            public override object EnsureGetInstance(System.Type i_Type, string i_Name) => Container.GetInstance(i_Type, i_Name);
        }

        [Fact]
        public void A_view_model_left_to_the_collector_does_not_reach_the_container_from_the_finalizer()
        {
            // Cannoli.IoC.Current is static, so the old container is kept here and restored in
            // finally for the other tests.
            var previous = Cannoli.IoC.Current;
            var ioc = new CountingIoC();
            Cannoli.IoC.Current = ioc;
            try
            {
                // Made on a thread of its own, so no stack keeps it.
                var thread = new System.Threading.Thread(() => new CalFileCreator.Core.ViewModelBase());
                thread.Start();
                thread.Join();
                // Collect, then WaitForPendingFinalizers, so a finalizer, if it runs, has run
                // before the count is read.
                GC.Collect();
                GC.WaitForPendingFinalizers();

                // Zero means finalizing the view model resolved nothing.
                Assert.Equal(0, ioc.Resolved);
                new CalFileCreator.Core.ViewModelBase().Dispose();
                // An explicit Dispose resolves once, which shows the counter does see requests
                // made outside the finalizer.
                Assert.Equal(1, ioc.Resolved);
            }
            finally
            {
                Cannoli.IoC.Current = previous;
            }
        }
    }
}
