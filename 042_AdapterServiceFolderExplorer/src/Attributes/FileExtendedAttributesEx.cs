using Adapter.Service.FolderExplorer.Models;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using System;
using System.Collections.Generic;

namespace Adapter.Service.FolderExplorer.Attributes
{
    /// <summary>
    /// Last execution details for one routine file.
    /// </summary>
    public class FileExtendedAttributesEx : IExecutionDetails
    {
	    public string Name { get; set; }

	    /// <summary>
	    /// Getter only, with no constructor setting it, so UID is always null.
	    /// </summary>
	    public string UID { get; }

	    /// <summary>
	    /// Date the most recent execution completed
	    /// </summary>
	    public DateTime LastExecutionDate { get; set; }

		/// <summary>
		/// Identity of process user executing
		/// </summary>
		public string LastExecutedBy { get; set; }
		
		/// <summary>
		/// Length of the most recent run.
		/// </summary>
		public TimeSpan LastExecutionDuration { get; set; }

		public IList<FileRoutineDocument> FileRoutineDocuments
		{
			get; set;
		}
	}
}
