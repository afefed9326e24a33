using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using CruiserToPcDMis.Core;
using PCDLRN;
using PcDmisDispatcher;
using Xunit;

// The PCDLRN stand-in is one in-process host shared by every test: no parallel runs.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace PcDmisDispatcher.Tests
{
    /// <summary>
    /// The importer's part (nothing in the code base calls the dispatcher): it makes the dispatcher over a root
    /// folder, points the settings at the plan's folder, hands it a MetIL routine and its analysis, then saves.
    /// </summary>
    public class ImportTests : IDisposable
    {
        // The machine-wide turn of the tests that run a host process under the host's name (101's bridge runs take
        // the same port): a host process of one would be taken for the other's.
        readonly System.Net.Sockets.TcpListener turn = TakeTurn();

        static System.Net.Sockets.TcpListener TakeTurn()
        {
            DateTime deadline = DateTime.Now.AddMinutes(10);
            while (true)
            {
                var listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 47101);
                try { listener.Start(); return listener; }
                catch (System.Net.Sockets.SocketException) when (DateTime.Now < deadline) { System.Threading.Thread.Sleep(250); }
            }
        }

        public void Dispose() => turn.Stop();

        static string TempDir()
        {
            string dir = Path.Combine(Path.GetTempPath(), "086_PcDmisDispatcher.Tests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }

        static string Data(string name)
        {
            return File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", name));
        }

        /// <summary>
        /// The dispatcher finds a running host by a process whose name holds PCDLRN: here a copy of sleep under such a name
        /// (not PCDLRN itself, which another part's test starts and watches).
        /// </summary>
        static Process StartHostProcess(string dir)
        {
            string program = Path.Combine(dir, "PCDLRN_086");
            File.Copy("/bin/sleep", program, true);
            return Process.Start(new ProcessStartInfo(program, "60") { UseShellExecute = false });
        }

        static bool HoldsHostName(Process p)
        {
            try { return p.ProcessName.Contains("PCDLRN"); }
            catch (InvalidOperationException) { return false; }
        }

        [Fact]
        public void PlanIsImportedIntoTheActiveProgramWhichIsSaved()
        {
            string dir = TempDir();
            string prg = Path.Combine(dir, "Bracket.prg");
            var app = new Application();
            PartProgram part = app.PartPrograms.Add(prg, UNITTYPE.MM, "", "");
            ApplicationSettings.ActivePathFolder = dir;
            ApplicationSettings.ClientAsSoonAsPossible = false;
            ApplicationSettings.ClientAutoClose = false;
            Process host = StartHostProcess(dir);
            try
            {
                var dispatcher = new MainDispatcher(new DirectoryInfo(dir));
                Assert.True(dispatcher.ImportFromFile("Bracket.json", Data("Bracket.metil.json"), Data("Bracket.analysis.json")));

                // AutoVectorPoint.CreateCommand adds its point under the negated OB_NORMAL_VECTOR; the safe position is a comment.
                var vectorPoint = (OBTYPE)(-(int)OBTYPE.OB_NORMAL_VECTOR);
                var types = part.Commands.Cast<Command>().Select(c => c.Type).ToList();
                Assert.Equal(string.Join(",", OBTYPE.SET_COMMENT, OBTYPE.COMMAND_TYPE_MOVE_POINT, vectorPoint, OBTYPE.SET_COMMENT,
                    OBTYPE.DATDEF_COMMAND, OBTYPE.SET_COMMENT), string.Join(",", types));
                Command datum = part.Commands.Item(5);
                Assert.Equal("A", datum.GetText(ENUM_FIELD_TYPES.ID, 0));
                Assert.Equal("{11111111-1111-1111-1111-111111111111}", part.PartGuid);

                dispatcher.SaveAndQuitPartProgram();
                Assert.Contains("COMMAND DATDEF_COMMAND", File.ReadAllText(prg));
                Assert.DoesNotContain(part, app.PartPrograms.Cast<PartProgram>());
            }
            finally
            {
                host.Kill();
                host.WaitForExit();
            }
        }

        [Fact]
        public void BestFitAlignmentIsAddedAfterThePointItFits()
        {
            string dir = TempDir();
            var app = new Application();
            PartProgram part = app.PartPrograms.Add(Path.Combine(dir, "Bracket.prg"), UNITTYPE.MM, "", "");
            ApplicationSettings.ActivePathFolder = dir;
            ApplicationSettings.ClientAsSoonAsPossible = false;
            ApplicationSettings.ClientAutoClose = false;
            Process host = StartHostProcess(dir);
            try
            {
                var dispatcher = new MainDispatcher(new DirectoryInfo(dir));
                Assert.True(dispatcher.ImportFromFile("Bracket.json", Data("Bracket.aligned.metil.json"), Data("Bracket.analysis.json")));

                // The routine's best fit of bucket 7 follows its point, as in the routine.
                var vectorPoint = (OBTYPE)(-(int)OBTYPE.OB_NORMAL_VECTOR);
                var types = part.Commands.Cast<Command>().Select(c => c.Type).ToList();
                Assert.Equal(string.Join(",", OBTYPE.SET_COMMENT, OBTYPE.COMMAND_TYPE_MOVE_POINT, vectorPoint, OBTYPE.START_ALIGN,
                    OBTYPE.ALIGNMENT_BESTFIT_3D, OBTYPE.END_ALIGN, OBTYPE.SET_COMMENT, OBTYPE.DATDEF_COMMAND, OBTYPE.SET_COMMENT), string.Join(",", types));
            }
            finally
            {
                host.Kill();
                host.WaitForExit();
            }
        }

        [Fact]
        public void CadModelBesideThePlanIsImportedBeforeAutoCloseClosesTheProgram()
        {
            string dir = TempDir();
            string cad = Path.Combine(dir, "Bracket.stp");
            File.WriteAllText(cad, "ISO-10303-21;");
            var app = new Application();
            PartProgram part = app.PartPrograms.Add(Path.Combine(dir, "Bracket.prg"), UNITTYPE.MM, "", "");
            ApplicationSettings.ActivePathFolder = dir;
            ApplicationSettings.ClientAsSoonAsPossible = false;
            ApplicationSettings.ClientAutoClose = true;
            Process host = StartHostProcess(dir);
            try
            {
                var dispatcher = new MainDispatcher(new DirectoryInfo(dir));
                Assert.True(dispatcher.ImportFromFile("Bracket.json", Data("Bracket.metil.json"), Data("Bracket.analysis.json")));

                Assert.Equal(new[] { cad }, part.ImportedFiles);
                Assert.DoesNotContain(part, app.PartPrograms.Cast<PartProgram>());
            }
            finally
            {
                ApplicationSettings.ClientAutoClose = false;
                host.Kill();
                host.WaitForExit();
            }
        }

        [Fact]
        public void HostStartedByTheDispatcherGetsItsStartOptionsBackOnDispose()
        {
            // No host process runs (another test's may still be ending): the dispatcher starts the host itself and
            // turns its start pages off.
            for (int i = 0; i < 240 && Process.GetProcesses().Any(HoldsHostName); i++) System.Threading.Thread.Sleep(500);
            var app = new Application();
            app.WriteRegistryBool("Option", "ShowHomePage", true, true);
            app.WriteRegistryBool("Option", "ShowStartupDialog", true, true);

            var dispatcher = new MainDispatcher(new DirectoryInfo(TempDir()));
            Assert.False(app.GetRegistryBool("Option", "ShowHomePage", true));
            Assert.False(app.GetRegistryBool("Option", "ShowStartupDialog", true));

            dispatcher.Dispose();
            Assert.True(app.GetRegistryBool("Option", "ShowHomePage", false));
            Assert.True(app.GetRegistryBool("Option", "ShowStartupDialog", false));
            Assert.False(app.GetRegistryBool("SystemFiveDcc", "Enable Fixture Services", true));
        }
    }
}
