/*
 * Checks that CheckCalibrationLimits compares four probe calibration figures with their limits.
 * Each figure outside its limit adds one bit to a single error code and one name to the status
 * message, and the command branches only while execution runs. A second test shows that nothing is
 * checked when path lines are being created. Each test gets its command from NewProgram and
 * disposes the manager when it ends.
 */
using System.Linq;
using CytaVik.Toolkit.Command.Optional;
using WAIToolkit.StandIn;
using Xunit;

namespace CheckCalibrationLimits.Tests
{
    public class CheckCalibrationLimitsTests
    {
        /// <summary>
        /// The command is created through its factory under its static creation GUID, so it belongs
        /// to the returned manager; the caller owns that manager and disposes it.
        /// </summary>
        private static HostCommandManager NewProgram(out CheckCalibrationLimits command)
        {
            HostCommandManager manager = new HostCommandManager();
            command = (CheckCalibrationLimits)manager.Create(new CheckCalibrationLimitsFactory(), CheckCalibrationLimits.StaticCreationGUID);
            return manager;
        }

        /// <summary>
        /// Read from the rows, the bits are age 1, tip-to-tip 2, standard deviation 4 and diameter
        /// 8; for example, age 40 and diameter 0.006 give 1 + 8 = 9.
        /// </summary>
        [Theory]
        // age (limit 30 days), tip-to-tip (limit 8 h), standard deviation (limit 0.002), diameter error (limit 0.005)
        [InlineData(10, 2, 0.001, 0.001, 0, "")]
        [InlineData(40, 2, 0.001, 0.006, 9, "calibration too old, tip diameter error too large")]
        [InlineData(10, 9, 0.003, 0.001, 6, "tip-to-tip calibration interval too large, standard deviation too large")]
        [InlineData(40, 9, 0.003, 0.006, 15, "calibration too old, tip-to-tip calibration interval too large, standard deviation too large, tip diameter error too large")]
        public void DoExecute_SetsTheErrorBitsOfTheFiguresOutsideTheirLimits(double age, double tipToTip, double stdDev, double diameter,
            int expectedBits, string expectedList)
        {
            CheckCalibrationLimits command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                HostExecutionManager machine = manager.PartProgram.Execution;
                CalibrationFigures c = machine.Calibration;
                c.AgeDays = age; c.AgeLimitDays = 30;
                c.TipToTipHours = tipToTip; c.TipToTipLimitHours = 8;
                c.StandardDeviation = stdDev; c.StandardDeviationLimit = 0.002;
                c.DiameterError = diameter; c.DiameterErrorLimit = 0.005;
                // The command only branches during execution, which is why the branch flag is
                // checked while Executing is true and again after it is cleared.
                machine.Executing = true;

                ((IExecute)command).DoExecute(machine);

                // With every figure within its limit, there is no error, the status message is
                // empty and the command does not branch.
                if (expectedBits == 0)
                {
                    Assert.Empty(machine.Errors);
                    Assert.Equal(string.Empty, manager.PartProgram.Settings.StatusMessage);
                    Assert.False(command.CommandBranches);
                }
                else
                {
                    // Any number of failures gives one error. Its code is the bit sum, its message
                    // carries that number, and the status message joins the names in a fixed
                    // order: age, tip-to-tip, deviation, diameter.
                    ShownError error = Assert.Single(machine.Errors);
                    Assert.Equal(expectedBits, error.Code);
                    Assert.Equal("Probe calibration outside limits: " + expectedBits, error.Message);
                    Assert.Equal("Probe calibration outside limits: " + expectedList, manager.PartProgram.Settings.StatusMessage);
                    Assert.True(command.CommandBranches);
                }
                machine.Executing = false;
                // The branch goes away once execution stops, even after an error.
                Assert.False(command.CommandBranches);
            }
        }

        [Fact]
        public void DoExecute_ChecksNothingWhileCreatingPathLines()
        {
            CheckCalibrationLimits command;
            using (HostCommandManager manager = NewProgram(out command))
            {
                HostExecutionManager machine = manager.PartProgram.Execution;
                machine.Calibration.AgeDays = 40;
                machine.Calibration.AgeLimitDays = 30;
                // With CreatePathLines set, an age of 40 over a limit of 30 is not reported.
                manager.PartProgram.Settings.Set("CreatePathLines", true);

                ((IExecute)command).DoExecute(machine);

                // Neither requests nor errors come out.
                Assert.Empty(machine.Requests);
                Assert.Empty(machine.Errors);
            }
        }
    }
}
