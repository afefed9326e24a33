/*
 * Singleton service that hosts the modal execution dialog. Each window request builds a fresh
 * ExecutionViewModel and wraps it in an ExecutionWindow; trace access then goes through that
 * model, and the OK, skip and cancel callbacks are actions the caller assigns.
 */
using PcDmisShared;
using TraceFieldView;
using System;
using System.Collections.ObjectModel;
using System.Windows;
using TraceFieldView.Views.ExecutionWindow;

namespace TraceFieldExecution.Services
{
  public class TraceFieldExecutionService : BaseManagedViewService
  {
    public static TraceFieldExecutionService Instance { get; } = new TraceFieldExecutionService();

    public ExecutionViewModel ExecutionViewModel { get; private set; }

    /// <summary>
    /// Returns the live collection of the model made by the last GetMainWindow call, which must
    /// have run first.
    /// </summary>
    public ObservableCollection<Trace> GetTraces()
    {
      return ExecutionViewModel.Traces;
    }

    public void AddTrace(Trace trace)
    {
      ExecutionViewModel.Traces.Add(trace);
    }

    public Action DialogOkEvent { get; set; }

    public Action DialogSkipEvent { get; set; }

    public Action DialogCancelEvent { get; set; }

    /// <inheritdoc />
    protected override bool IsModalDialog()
    {
      return true;
    }

    /// <inheritdoc />
    protected override Window GetMainWindow(bool i_IsEditMode)
    {
      ExecutionViewModel = new ExecutionViewModel();
      return new ExecutionWindow(ExecutionViewModel);
    }
  }
}
