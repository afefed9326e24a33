/*
 * Backs the workflow control's bindings. ActiveSteps holds one WorkflowStep per step view, and
 * IsLastStep flags the final step. Three RelayCommands forward Back, Next and Finish to the
 * container, taking CanExecute from the same object viewed as IWorkModel. The container
 * constructor wires the container back to this instance, which calls Load.
 */
using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Commands;
using Garrolor.Workflow.Control.Interfaces;
using System.Collections.ObjectModel;

namespace Garrolor.Workflow.Control.Models
{
  public class WorkflowViewModel : SimpleStateViewModelBase
  {
    public IWorkModel WorkModel
    {
      get { return Get<IWorkModel>(); }
      set { Set(value); }
    }

    public IWorkflowContainer WorkflowContainer
    {
      get { return Get<IWorkflowContainer>(); }
      set { Set(value); }
    }

    public ObservableCollection<IWorkflowStep> ActiveSteps { get; set; }

    public bool IsLastStep
    {
      get { return Get<bool>(); }
      set { Set(value); }
    }

    public RelayCommand BackCommand { get; set; }
    public RelayCommand NextCommand { get; set; }
    public RelayCommand FinishCommand { get; set; }

    /// <summary>
    /// Leaves WorkflowContainer, WorkModel and the commands unset; the design-time view model
    /// builds on this constructor.
    /// </summary>
    public WorkflowViewModel()
    {
      ActiveSteps = new ObservableCollection<IWorkflowStep>();
    }

    public WorkflowViewModel(IWorkflowContainer i_WorkflowContainer)
    {
      ActiveSteps = new ObservableCollection<IWorkflowStep>();

      WorkflowContainer = i_WorkflowContainer;
      WorkModel = WorkflowContainer as IWorkModel;
      // Wire sets the container's ViewModel to this instance and calls Load before the commands
      // below exist, so an override of Load cannot rely on them.
      WorkModel?.Wire(this);

      // The bool results of GoBack, GoNext and Finish are discarded; only the CanExecute checks
      // shape what the buttons allow.
      BackCommand = new RelayCommand(() => WorkflowContainer.GoBack(), () => WorkModel.CanGoBack);
      NextCommand = new RelayCommand(() => WorkflowContainer.GoNext(), () => WorkModel.CanGoNext);
      FinishCommand = new RelayCommand(() => WorkflowContainer.Finish(), () => WorkModel.CanFinish);
    }

    /// <summary>
    /// Called by WorkflowContainer.Wire; UnLoad is called by WorkflowContainer.Dispose.
    /// </summary>
    public virtual void Load()
    {
    }

    public virtual void UnLoad()
    {
    }
  }
}
