/*
 * Describes the routine to create: a folder in FilePath plus the list of full file paths the host
 * receives.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Adapter.Service.NewTemplate.Models 
{
    public class RoutineFile : IFile
    {
        public string FilePath { get; set; }

        public IList<string> FileNames { get; set; } = new List<string>();

        public string Name { get; set; }

        public string UID { get; set; }

        /// <summary>
        /// Appends the given path to FileNames as is, with no check for duplicates or existence;
        /// BaseTemplate passes the full target path.
        /// </summary>
        public void AddFile(string i_FilePath, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            FileNames.Add(i_FilePath);
        }
    }
}
