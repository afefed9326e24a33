/*
 * Online routine creation from creation options with an optional CAD file. The CAD file defaults
 * to null and comes before the cancellation token and progress reporter, which also default to
 * null.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using System;
using System.Collections.Generic;
using System.Threading;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationCreateOnlineWithCAD : IHostApplication
    {
        void CreateOnlineWithCAD(IFile i_File,
                                List<IRoutineCreateOption> i_RoutineCreateOption,
                                IFileCAD i_CADFile = null,
                                CancellationToken? i_CancellationToken = null,
                                IProgress<IProgressProvider> i_Progress = null);

    }
}
