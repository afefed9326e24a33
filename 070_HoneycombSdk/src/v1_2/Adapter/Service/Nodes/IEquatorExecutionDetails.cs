#region using
using System;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Service.Nodes
{
    public interface IEquatorExecutionDetails
    {
        /// <summary>
        /// Stores last execution date for Cmm Compare measurements.
        /// </summary>
        DateTime LastCmmCompareExecutionDate { get; set; }
    }
}
