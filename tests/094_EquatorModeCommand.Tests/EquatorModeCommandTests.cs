/*
 * Checks that executing the Equator mode command sends, for each toggle index, the listed gauge
 * custom command numbers in that order, and that every request ends up marked done.
 */
using System.Linq;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.Command.Optional;
using WAIToolkit.StandIn;
using WAIToolkit.StandIn.Tests;
using Xunit;

namespace EquatorModeCommand.Tests
{
    public class EquatorModeCommandTests
    {
        [Theory]
        [InlineData(0, new uint[] { 307, 301 })]
        [InlineData(1, new uint[] { 307, 303, 304 })]
        [InlineData(2, new uint[] { 305 })]
        public void DoExecute_SendsTheGaugeCustomCommandsOfTheSelectedMode(int i_Mode, uint[] i_Expected)
        {
            using (HostCommandManager manager = new HostCommandManager())
            {
                CytaVik.CustomCommands.EquatorModeCommand command =
                    CommandWithoutDialog.Create<CytaVik.CustomCommands.EquatorModeCommand>(manager, CytaVik.CustomCommands.EquatorModeCommand.StaticCreationGUID);
                // Indices 0, 1 and 2 select the modes whose command sequences are listed in the
                // InlineData above.
                command.EquatorModeToggle.SelectedIndex = i_Mode;

                ((IExecute)command).DoExecute(manager.PartProgram.Execution);

                Assert.Equal(i_Expected, manager.PartProgram.Execution.Requests.Select(r => r.CommandNumber).ToArray());
                // Besides their order, each sent request must have completed.
                Assert.True(manager.PartProgram.Execution.Requests.All(r => r.Done));
            }
        }
    }
}
