/*
 * Lets a host application create a routine file from a template file and a list of creation
 * options. The call returns void, and the trailing cancellation token and progress reporter are
 * optional and default to null.
 */
#region usings
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using System;
using System.Collections.Generic;
using System.Threading;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationCreateFromTemplate : IHostApplication
    {
        void CreateFromTemplate(IFile i_File,
                                List<IRoutineCreateOption> i_RoutineCreateOption,
                                IFile i_TemplateFile,
                                CancellationToken? i_CancellationToken = null,
                                IProgress<IProgressProvider> i_Progress = null);
    }
}
