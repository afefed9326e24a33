using System.Runtime.CompilerServices;

namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    /// <summary>
    /// Start offsets that can refer to an external alignment by id or file.
    /// </summary>
    public interface IExecutionOptionStartOffsets : IExecutionOptionOffsetAlignment
    {
        #region Properties

        string ExternalAlignmentID { get; set; }

        string ExternalAlignmentFile { get; set; }

        // Externally calculated alignment data only. Otherwise the service will populate this based on X, Y, and Z, local to each machine.
        bool DoManualAlignment { get; set; }

        #endregion
    }
}
