/*
 * Opens a routine file with an optional CAD file. The CAD file defaults to null and comes before
 * the cancellation token and progress reporter, which default to null as well.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using System;
using System.Threading;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationOpenWithCAD : IHostApplication
    {
        void OpenWithCAD(IFile i_File,
                        IFileCAD i_CADFile = null,
                        CancellationToken? i_CancellationToken = null,
                        IProgress<IProgressProvider> i_Progress = null);
    }
}
