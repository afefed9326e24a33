/*
 * Exercises the temperature-compensation command inside a host program: its dialog reads material
 * coefficients from MaterialCoefficients.xml in the hidden data folder and stores the chosen or
 * typed values, DoExecute sends SCLTMP then WKPPAR and keeps the replies, and
 * DoAfterDeserialization repairs response settings and removes obsolete keys. Each test makes a
 * fresh program with NewProgram and disposes it through using.
 */
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Serialization;
using WAIToolkit.StandIn;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace AdvancedTemperatureCompensation.Tests
{
    public class AdvancedTemperatureCompensationTests
    {
        /// <summary>
        /// Creates the command through its factory and creation GUID, handing back both the manager
        /// that owns it and the command.
        /// </summary>
        private static HostCommandManager NewProgram(out AdvancedTemperatureCompensation command)
        {
            HostCommandManager manager = new HostCommandManager();
            command = (AdvancedTemperatureCompensation)manager.Create(new AdvancedTemperatureCompensationFactory(), AdvancedTemperatureCompensation.StaticCreationGUID);
            return manager;
        }

        [Fact]
        public void Dialog_OffersTheFilesMaterialsAndStoresTheChosenOnesCoefficient()
        {
            // A random folder per test, so each dialog reads only its own coefficient file.
            string folder = Path.Combine(Path.GetTempPath(), "atc-" + Path.GetRandomFileName());
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "MaterialCoefficients.xml"),
                "<Coefficients><Coefficient Material=\"Steel\" Value=\"11.5\"/><Coefficient Material=\"Aluminium\" Value=\"23.1\"/></Coefficients>");
            AdvancedTemperatureCompensation command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                // Set before Show, so the dialog finds this folder's coefficient file.
                manager.PartProgram.Settings.Set("SystemHiddenDataPath", folder + Path.DirectorySeparatorChar);
                Form dialog = ((IDialog)command).Dialog;
                dialog.Show();
                ComboBox materials = (ComboBox)dialog.Controls.Find("cmbPartMaterial", true).Single();
                // The file lists Steel first, yet the combo lists Aluminium first: the materials
                // come sorted by name.
                Assert.Equal(new[] { "Aluminium", "Steel" }, materials.Items.Cast<string>());

                // After sorting, index 1 is Steel, whose coefficient in the file is 11.5.
                materials.SelectedIndex = 1;
                dialog.Controls.Find("txtPartRefTemp", true).Single().Text = "21.5";
                ((Button)dialog.Controls.Find("bOK", true).Single()).PerformClick();

                // OK hides the dialog rather than disposing it, so the test disposes it at the
                // end.
                Assert.False(dialog.Visible);
                Assert.Equal("Steel", command.PartMaterial);
                Assert.Equal(11.5, command.CTEValue);
                Assert.Equal(21.5, command.PartRefTempValue);
                dialog.Dispose();
            }
        }

        [Fact]
        public void Dialog_ReopenedKeepsTheCoefficientTheUserEntered()
        {
            string folder = Path.Combine(Path.GetTempPath(), "atc-" + Path.GetRandomFileName());
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "MaterialCoefficients.xml"),
                "<Coefficients><Coefficient Material=\"Steel\" Value=\"11.5\"/></Coefficients>");
            AdvancedTemperatureCompensation command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                manager.PartProgram.Settings.Set("SystemHiddenDataPath", folder + Path.DirectorySeparatorChar);
                Form dialog = ((IDialog)command).Dialog;
                dialog.Show();
                // A coefficient typed over the one from the file.
                dialog.Controls.Find("txtCTE", true).Single().Text = "12.5";
                ((Button)dialog.Controls.Find("bOK", true).Single()).PerformClick();

                // Reopened and confirmed with no change: the typed 12.5 survives instead of the
                // file's 11.5 being loaded again.
                dialog.Show();
                ((Button)dialog.Controls.Find("bOK", true).Single()).PerformClick();

                Assert.Equal("Steel", command.PartMaterial);
                Assert.Equal(12.5, command.CTEValue);
                dialog.Dispose();
            }
        }

        [Fact]
        public void DoExecute_SendsSCLTMPThenWKPPARWithTheCoefficientAndKeepsTheReplies()
        {
            AdvancedTemperatureCompensation command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                HostExecutionManager machine = manager.PartProgram.Execution;
                // Replies the machine gives for each command, keyed by command name.
                machine.ControllerReplies["SCLTMP"] = new System.Collections.Generic.List<string> { "1.0%" };
                machine.ControllerReplies["WKPPAR"] = new System.Collections.Generic.List<string> { "OK%" };
                command.CTEValue = 23.0;
                command.PartRefTempValue = 20.5;

                ((IExecute)command).DoExecute(machine);

                // The coefficient goes out scaled by 0.000001, followed by the reference
                // temperature 20.5.
                Assert.Equal(new[] { "SCLTMP", string.Format("WKPPAR ,{0}, {1}", 23.0 * 0.000001, 20.5) },
                    machine.Requests.Select(r => r.Text));
                // Replies are kept in the order the requests were sent.
                Assert.Equal(new[] { "1.0%", "OK%" }, command.ControllerResponses);
            }
        }

        [Fact]
        public void DoExecute_SendsPointDecimalsUnderACommaCulture()
        {
            System.Globalization.CultureInfo culture = System.Threading.Thread.CurrentThread.CurrentCulture;
            // German culture writes decimals with a comma; the old culture is restored in finally
            // so later tests keep it.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
            AdvancedTemperatureCompensation command;
            try
            {
                using (HostCommandManager manager = NewProgram(out command))
                {
                    command.PartRefTempValue = 20.5;
                    ((IExecute)command).DoExecute(manager.PartProgram.Execution);

                    string wkppar = manager.PartProgram.Execution.Requests.Last().Text;
                    // Three parts means no comma came from a decimal: the values are written with
                    // a point whatever the culture.
                    Assert.Equal(3, wkppar.Split(',').Length);
                    Assert.EndsWith(" 20.5", wkppar);
                }
            }
            finally
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void DoAfterDeserialization_RepairsCountAndTerminatorAndDropsObsoleteKeys()
        {
            AdvancedTemperatureCompensation command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                // A zero count, an empty terminator and three obsolete keys are set before the
                // deserialization hook runs.
                command.Set(AdvancedTemperatureCompensation.ExpectedResponseCountKey, 0);
                command.Set(AdvancedTemperatureCompensation.ExpectedResponseTerminatorKey, "");
                foreach (string key in new[] { "OriginInMachineAln", "XOrigin", "ContinuousTemperatureCompensation" })
                {
                    command.Add(true, new ToolkitMetaData(key));
                }

                ((ISerializationListener)command).DoAfterDeserialization();

                // The hook restores one expected reply ending in "%".
                Assert.Equal(1, command.ExpectedResponseCount);
                Assert.Equal("%", command.ExpectedResponseTerminator);
                Assert.False(command.Keys.Contains("OriginInMachineAln"));
                Assert.False(command.Keys.Contains("XOrigin"));
                Assert.False(command.Keys.Contains("ContinuousTemperatureCompensation"));
            }
        }
    }
}
