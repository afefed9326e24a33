/*
 * Online variant of template-based creation: it creates a routine file from a template file and a
 * list of creation options. It returns void, and its cancellation token and progress reporter
 * default to null.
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
    public interface IHostApplicationCreateFromTemplateOnline : IHostApplication
    {
        void CreateFromTemplateOnline(IFile i_File,
                                        List<IRoutineCreateOption> i_RoutineCreateOption,
                                        IFile i_TemplateFile,
                                        CancellationToken? i_CancellationToken = null,
                                        IProgress<IProgressProvider> i_Progress = null);
    }
}
