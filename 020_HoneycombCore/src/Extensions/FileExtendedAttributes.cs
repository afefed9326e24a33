/*
 * Holds the execution details that FileInfoExtension keeps in a JSON file beside a file; UID has
 * no setter.
 */
using System;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Core.Extensions
{
    public class FileExtendedAttributes : IExecutionDetails, INode
    {
        public string Name { get; set; }
        public string UID { get; }

        public DateTime LastExecutionDate { get; set; }
        public string LastExecutedBy { get; set; }
        public TimeSpan LastExecutionDuration { get; set; }
    }
}
