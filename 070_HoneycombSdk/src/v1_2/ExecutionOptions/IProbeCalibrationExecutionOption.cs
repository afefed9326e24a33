/*
 * Execution option carrying a list of concrete ProbeTip objects from the default implementation,
 * used for a probe calibration run.
 */
#region using
using System.Collections.Generic;
using Honeycomb.Sdk.v1_1.ExecutionOptions;
using Honeycomb.Sdk.v1_2.Probe.DefaultImplementation;
#endregion

namespace Honeycomb.Sdk.v1_2.ExecutionOptions
{
    public interface IProbeCalibrationExecutionOption : IExecutionOption
    {
        IList<ProbeTip> ProbeTips { get; set; }
    }
}
