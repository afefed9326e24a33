/*
 * Template-based creation that can also take a CAD file. The routine file is built from a template
 * and creation options, the CAD file defaults to null, and the cancellation token and progress
 * reporter follow it with null defaults. The call returns void.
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
    public interface IHostApplicationCreateFromTemplateWithCAD : IHostApplication
    {
        void CreateFromTemplateWithCAD(IFile i_File,
                                        List<IRoutineCreateOption> i_RoutineCreateOption,
                                        IFile i_TemplateFile,
                                        IFileCAD i_CADFile = null,
                                        CancellationToken? i_CancellationToken = null,
                                        IProgress<IProgressProvider> i_Progress = null);
    }
}
