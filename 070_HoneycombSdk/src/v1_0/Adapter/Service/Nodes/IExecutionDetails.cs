using System;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    /// <summary>
    /// Represents the details of the most recent execution attempt.
    /// </summary>
    /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.INode" />
    public interface IExecutionDetails : INode
    {
        #region Properties

        /// <summary>
        /// Represents the most recent execution date and time.
        /// </summary>
        DateTime LastExecutionDate { get; set; }

        /// <summary>
        /// Represents the most recent execution duration with millisecond accuracy.
        /// </summary>
        TimeSpan LastExecutionDuration { get; set; }

        /// <summary>
        /// Represents the machine name responsible for the most recent execution attempt.
        /// </summary>
        string LastExecutedBy { get; set; }
        #endregion
    }
}
