/*
 * File node that also holds a read-only list of nested IFile items. GetFileItem returns an item of
 * a caller-chosen IFile type, and AddFileItem takes an IFile. Both calls run synchronously with
 * optional cancellation and progress.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

using System;
using System.Collections.Generic;
using System.Threading;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IFileItems : IFile
    {
        #region Properties

        IList<IFile> FileItems { get; }

        #endregion

        #region Methods

        T GetFileItem<T>(
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
            where T : IFile;

        void AddFileItem(
            IFile i_FilePath, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
