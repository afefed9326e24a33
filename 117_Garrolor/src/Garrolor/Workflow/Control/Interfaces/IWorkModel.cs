/*
 * Declares the side of a workflow container that binds to a WorkflowViewModel through Wire and
 * reports whether back, next or finish is allowed.
 */
using Cannoli.UnityBootstrap;
using Garrolor.Workflow.Control.Models;

namespace Garrolor.Workflow.Control.Interfaces
{
  [Unity(Type = UnityType.Interface)]
  public interface IWorkModel
  {
    WorkflowViewModel ViewModel { get; set; }

    void Wire(object i_Vm);

    bool CanGoBack { get; }

    bool CanGoNext { get; }

    bool CanFinish { get; }
  }
}
