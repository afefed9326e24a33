/*
 * File node exposing a read-only list of file names and a FilePath string. AddFile takes a path
 * synchronously, with optional cancellation and progress arguments.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

using System;
using System.Collections.Generic;
using System.Threading;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IFile : INode
    {
        #region Properties

        IList<string> FileNames { get; }

        #endregion

        #region Methods

        void AddFile(
            string i_FilePath, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null);

        string FilePath { get; }
        #endregion
    }
}
