/*
 * Drives a linear wizard over Steps. Each step view is a FrameworkElement whose DataContext may
 * implement IWorkflowStepViewModel. Wire must come first: it binds the WorkflowViewModel and calls
 * its Load. Init then appends one WorkflowStep per view to ViewModel.ActiveSteps, wires each step
 * view model to this container and centers the first step. GoBack and GoNext ask the current step
 * view model for permission, change StepIndex, slide the old step Right or Left and the new one to
 * Center, and refresh the commands and IsLastStep. They then notify the old step (StepLeave or
 * StepDone) and the new one (StepInit). Steps and ActiveSteps are read with the same index.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows;
using Garrolor.Workflow.Control.Interfaces;
using Microsoft.Practices.ObjectBuilder2;

namespace Garrolor.Workflow.Control.Models
{
  public class WorkflowContainer : IWorkflowContainer, IWorkModel, IDisposable
  {
    /// <summary>
    /// StepIndex points into both Steps and ViewModel.ActiveSteps; PrevIndex holds the index left
    /// by the last successful move and starts at 0.
    /// </summary>
    private int StepIndex { get; set; }
    private int PrevIndex { get; set; }

    public WorkflowViewModel ViewModel { get; set; }

    public ObservableCollection<IWorkflowStepView> Steps { get; set; }

    public IWorkflowStepView CurrentStepView => Steps?[StepIndex];

    public IWorkflowStepView PreviousStepView => Steps?[PrevIndex];

    /// <summary>
    /// Needs ViewModel to be set; this reads the ActiveSteps entry at the same index as
    /// CurrentStepView.
    /// </summary>
    public IWorkflowStep CurrentActiveStep => ViewModel.ActiveSteps?[StepIndex];

    private FrameworkElement CurrentView => CurrentStepView as FrameworkElement;
    private FrameworkElement PreviousView => PreviousStepView as FrameworkElement;

    /// <summary>
    /// Yields null when the step is not a FrameworkElement or its DataContext does not implement
    /// IWorkflowStepViewModel; the navigation methods treat null as "cannot move".
    /// </summary>
    public IWorkflowStepViewModel CurrentStepViewModel
      => CurrentView?.DataContext as IWorkflowStepViewModel;

    public IWorkflowStepViewModel PreviousViewModel
      => PreviousView?.DataContext as IWorkflowStepViewModel;

    /// <summary>
    /// Implemented explicitly, so these are reached only through IWorkModel, which is what the view
    /// model's command CanExecute delegates use.
    /// </summary>
    bool IWorkModel.CanGoBack => CurrentStepViewModel != null && CurrentStepViewModel.CanGoBack();
    bool IWorkModel.CanGoNext => CurrentStepViewModel != null && CurrentStepViewModel.CanGoNext();
    bool IWorkModel.CanFinish => CurrentStepViewModel != null && CurrentStepViewModel.CanFinish();

    public WorkflowContainer()
    {
      Steps = new ObservableCollection<IWorkflowStepView>();
    }

    public void Init()
    {
      // Init uses StepIndex as its loop cursor, so CurrentView, CurrentActiveStep and
      // CurrentStepViewModel refer to the step being processed.
      StepIndex = 0;

      if(ViewModel == null)
        ThrowException("Invalid ViewModel");

      if(ViewModel?.ActiveSteps == null)
        ThrowException("Invalid ActiveSteps in ViewModel");
      
      // ForEach is the ObjectBuilder2 extension method; any step view that is not a
      // FrameworkElement aborts Init with an InvalidOperationException.
      Steps?.ForEach(i_Y =>
      {
        if(CurrentView == null)
          ThrowException($"{CurrentView} cannot be used as a WorkflowStepView");

        // The WorkflowStep is appended at the same position as its view, so the next line
        // addresses the step just added; with three views, the passes add entries 0, 1 and 2.
        ViewModel?.ActiveSteps.Add(new WorkflowStep(i_Y));
        // Every step starts off-stage to the right; only the first is moved to Center after the
        // loop.
        CurrentActiveStep.Position = Enums.StepViewPosition.Right;
        
        CurrentStepViewModel?.Wire(this);
        StepIndex++;
      });

      // Back to the first step. IsLastStep is true here only for a single step: Count 1 gives 0 ==
      // 0.
      StepIndex = 0;
      ViewModel.IsLastStep = StepIndex == Steps.Count - 1;
      RiseCanExecuteChanged();
      CurrentActiveStep.Position = Enums.StepViewPosition.Center;
      CurrentActiveStep.IsActive = true;
    }

    private void ThrowException(string i_ExceptionMessage)
    {
      throw new InvalidOperationException(i_ExceptionMessage);
    }

    public void RiseCanExecuteChanged()
    {
      ViewModel?.FinishCommand?.RaiseCanExecuteChanged();
      ViewModel?.BackCommand?.RaiseCanExecuteChanged();
      ViewModel?.NextCommand?.RaiseCanExecuteChanged();
    }

    /// <summary>
    /// With no argument this moves one step back. Otherwise the target must come before the current
    /// step: at StepIndex 3, a step at index 1 jumps to 1, while a step at index 4 or one not in
    /// Steps yields false.
    /// </summary>
    public bool GoBack(IWorkflowStepView i_Step = null)
    {
      // Refuses to move while PrevIndex equals StepIndex, unless both are 0, as they are right
      // after Init.
      if((PrevIndex != 0) && (PrevIndex == StepIndex))
        return false;

      if(CurrentView == null)
        return false;

      if(CurrentStepViewModel == null || !CurrentStepViewModel.CanGoBack())
        return false;

      if(Steps.Count == 0)
        return false;

      // The first step has nowhere to go back to.
      if(StepIndex <= 0)
        return false;
      

      var l_CalculatedIndex = -1;

      if(i_Step == null)
      {
        l_CalculatedIndex = StepIndex;
        l_CalculatedIndex--;
      }

      //Check if i_Step is before CurrentStepIndex
      else if(Steps.IndexOf(i_Step) < StepIndex)
        l_CalculatedIndex = Steps.IndexOf(i_Step);

      if(l_CalculatedIndex == -1)
        return false;

      // PrevIndex keeps the step being left, so PreviousViewModel can still reach it after
      // StepIndex changes.
      PrevIndex = StepIndex;

      // The step being left goes back to the right, where unvisited steps wait. GoBackExecuted
      // runs while StepIndex still points at that step.
      CurrentActiveStep.IsActive = false;
      CurrentActiveStep.Position = Enums.StepViewPosition.Right;
      
      GoBackExecuted?.Invoke();

      //Set new index
      StepIndex = l_CalculatedIndex;

      CurrentActiveStep.IsActive = true;
      CurrentActiveStep.Position = Enums.StepViewPosition.Center;

      RiseCanExecuteChanged();

      // For example, with 3 steps, landing on index 2 gives 2 == 2, so IsLastStep becomes true.
      ViewModel.IsLastStep = StepIndex == Steps.Count - 1;

      // Going back sends StepLeave to the step left, where GoNext sends StepDone; the new step
      // then receives StepInit.
      PreviousViewModel.StepLeave();
      CurrentStepViewModel?.StepInit();

      return true;
    }

    /// <summary>
    /// Mirrors GoBack, except that the target must come after the current step. From index 0 of 4,
    /// a step at index 2 jumps straight there, and step 1 stays positioned Right.
    /// </summary>
    public bool GoNext(IWorkflowStepView i_Step = null)
    {
      if((StepIndex != 0) && (StepIndex == PrevIndex))
        return false;

      if(CurrentView == null)
        return false;

      if(CurrentStepViewModel == null || !CurrentStepViewModel.CanGoNext())
        return false;

      if(Steps.Count == 0)
        return false;

      // The last step cannot move on; Finish is used there instead.
      if(StepIndex >= Steps.Count - 1)
        return false;

      var l_CalculatedIndex = -1;

      if(i_Step == null)
      {
        l_CalculatedIndex = StepIndex;
        l_CalculatedIndex++;
      }

      //Check if i_Step is after CurrentStepIndex
      else
      {
        if(Steps.IndexOf(i_Step) > StepIndex)
          l_CalculatedIndex = Steps.IndexOf(i_Step);
      }

      if(l_CalculatedIndex == -1)
        return false;

      PrevIndex = StepIndex;

      CurrentActiveStep.IsActive = false;
      // Completed steps slide Left, so steps before the current one sit left and later steps sit
      // right.
      CurrentActiveStep.Position = Enums.StepViewPosition.Left;

      GoNextExecuted?.Invoke();

      //Set new index
      StepIndex = l_CalculatedIndex;

      CurrentActiveStep.IsActive = true;
      CurrentActiveStep.Position = Enums.StepViewPosition.Center;

      RiseCanExecuteChanged();

      ViewModel.IsLastStep = StepIndex == Steps.Count - 1;

      PreviousViewModel.StepDone();
      CurrentStepViewModel?.StepInit();

      return true;
    }

    /// <summary>
    /// Leaves StepIndex and positions as they are: it marks the current step done and then runs
    /// FinishExecuted. It returns false with no callbacks when the step has no view model or
    /// vetoes.
    /// </summary>
    public bool Finish()
    {
      if(CurrentStepViewModel == null)
        return false;

      if(!CurrentStepViewModel.CanFinish())
        return false;

      CurrentStepViewModel.StepDone();

      FinishExecuted?.Invoke();

      return true;
    }

    public Action GoBackExecuted { get; set; }
    public Action GoNextExecuted { get; set; }
    public Action FinishExecuted { get; set; }

    /// <summary>
    /// An argument that is not a WorkflowViewModel leaves ViewModel null and skips Load, and a
    /// later Init then throws "Invalid ViewModel".
    /// </summary>
    public void Wire(object i_Vm)
    {
      ViewModel = i_Vm as WorkflowViewModel;
      ViewModel?.Load();
    }

    /// <summary>
    /// Lets the view model unload, then forces a full garbage collection.
    /// </summary>
    public void Dispose()
    {
      ViewModel?.UnLoad();

      GC.Collect();
    }
  }
}
