/*
 * Carries what an execution needs: the file to run, the adapter service that owns it, the current
 * execution state and a list of execution options, with no logic of its own.
 */
using System.Collections.Generic;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Execution;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.ExecutionOptions;

namespace Adapter.Service.FolderExplorer.Models
{
  public class FolderExplorerExecutionPayload : IExecutionPayload, IExecutionOptions
  {
    public IFile File { get; set; }
    public IAdapterService Service { get; set; }
    public ExecutionStates ExecutionState { get; set; }
    public List<IExecutionOption> Options { get; set; }
  }
}
