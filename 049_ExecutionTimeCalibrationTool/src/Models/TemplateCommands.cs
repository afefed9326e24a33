// Model types this tool names and no file holds, written from their uses: the fast probe mode's toggle (FastProbeMode)
// and the commands of a part program template that only its XML list names (PartProgramTemplate), kept as bare elements.
namespace ExecutionTimeCalibrationTool.Models
{
    /// <summary>The fast probe mode toggle's options (toggle numbers count from 1).</summary>
    public enum FastProbeModeEnum
    {
        OFF = 1,
        ON = 2
    }

    public class SetScanningParameters : Element
    {
    }

    public class ShankIJKMove : Element
    {
    }

    public class SetSettingsCommand : Element
    {
    }
}
