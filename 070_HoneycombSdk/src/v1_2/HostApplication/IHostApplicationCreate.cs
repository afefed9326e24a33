/*
 * Lets a host application create a routine file from a list of creation options. The call returns
 * void, and its cancellation token and progress reporter default to null.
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
    public interface IHostApplicationCreate : IHostApplication
    {
        void Create(IFile i_File,
            List<IRoutineCreateOption> i_RoutineCreateOption,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null);
    }
}
