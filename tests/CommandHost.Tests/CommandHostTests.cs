/*
 * Tests Program.Run against command assemblies in the test output folder. Console.Out is
 * redirected to a StringWriter and restored in a finally block. The tests then check the exit code
 * and the lines the run printed. One run plays a sample dialog file and prints the resulting
 * machine requests. The other expects failure with exit code 1 and a message naming the command's
 * factory.
 */
using System;
using System.IO;
using Xunit;

namespace CommandHost.Tests
{
    public class CommandHostTests
    {
        [Fact]
        public void Run_CreatesTheCommandByGuidPlaysItsDialogExecutesItAndPrintsTheMachineRequests()
        {
            string folder = AppDomain.CurrentDomain.BaseDirectory;
            StringWriter output = new StringWriter();
            TextWriter console = Console.Out;
            Console.SetOut(output);
            int result;
            try
            {
                // The command is chosen by assembly path and creation GUID. The sample file
                // supplies the dialog input.
                result = Program.Run(Path.Combine(folder, "AdvancedTemperatureCompensation.dll"),
                    new Guid("a7b8294e-546c-496a-b60b-2354e4eeb59a"), Path.Combine(folder, "samples", "atc.txt"));
            }
            finally
            {
                // Restoring the console in finally keeps later tests printing to the real console
                // even if Run throws.
                Console.SetOut(console);
            }

            string text = output.ToString();
            Assert.Equal(0, result);
            Assert.Contains("Created AdvancedTemperatureCompensation.AdvancedTemperatureCompensation \"ATC1\"", text);
            Assert.Contains("Dialog hidden, FormAccepted = True", text);
            Assert.Contains("Edit window: ATC1=ADVANCED TEMPERATURE COMPENSATION/MATERIAL=Aluminium, CTE=23.1, REFTEMP=21.5", text);
            Assert.Contains("machine: passthru \"SCLTMP\" -> [1.000000%]", text);
            // The CTE of 23.1 from the edit window appears here scaled by 1e-6 as 2.31E-05,
            // followed by the reference temperature 21.5.
            Assert.Contains("machine: passthru \"WKPPAR ,2.31E-05, 21.5\" -> [OK%]", text);
        }

        [Fact]
        public void Run_NamesACommandWhoseWpfDialogCantBeBuiltHere()
        {
            string folder = AppDomain.CurrentDomain.BaseDirectory;
            StringWriter output = new StringWriter();
            TextWriter console = Console.Out;
            Console.SetOut(output);
            int result;
            try
            {
                // No sample file is passed, as the run is expected to stop before a dialog is
                // played.
                result = Program.Run(Path.Combine(folder, "EquatorModeCommand.dll"), new Guid("b3eee4c6-6498-493a-88af-028a207e239e"), null);
            }
            finally
            {
                Console.SetOut(console);
            }

            // Exit code 1 marks the command as not creatable here. The output names both the
            // factory and the command.
            Assert.Equal(1, result);
            Assert.Contains("Factory CytaVik.CustomCommands.EquatorModeCommandFactory", output.ToString());
            Assert.Contains("Can't create the command \"Gauge mode\" here", output.ToString());
        }
    }
}
