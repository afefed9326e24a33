using System;
using System.Linq;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.MathTools;
using WAIToolkit.StandIn;
using Xunit;

namespace ExecutionAwait.Tests
{
    public class ExecutionAwaitTests
    {
        [Fact]
        public void DoExecute_ReturnsOnlyWhenTheMachineHasCarriedOutEverythingQueuedBefore()
        {
            using (HostCommandManager manager = new HostCommandManager())
            {
                HostExecutionManager machine = manager.PartProgram.Execution;
                machine.StepTime = TimeSpan.FromMilliseconds(100);
                IExecute command = (IExecute)manager.Create(new ExecutionAwaitFactory(), CytaVik.CustomCommands.ExecutionAwait.StaticCreationGUID);
                machine.MoveMachine(new Point3(1, 2, 3), 10);
                machine.MoveMachine(new Point3(4, 5, 6), 10);

                command.DoExecute(machine);

                Assert.Equal(0, machine.Pending);
                Assert.True(machine.Requests.All(r => r.Done));
                Assert.Equal(new Point3(4, 5, 6), machine.Position);
            }
        }
    }
}
