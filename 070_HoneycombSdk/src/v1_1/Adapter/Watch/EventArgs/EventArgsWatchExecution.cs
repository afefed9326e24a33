/*
 * Watch event telling whether a routine is executing, with an optional exception message. The
 * constructor takes the duration before force and leaves RoutineName null until it is set.
 */
using System;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch.EventArgs
{
  public class EventArgsWatchExecution : EventArgsWatchBase
  {
    public bool IsExecuting { get; }

    public string RoutineName { get; set; }

    public string ExceptionMessage { get; set; }

    public EventArgsWatchExecution(bool i_IsExecuting, TimeSpan i_EstimatedDuration = new TimeSpan(), bool i_Force = false, string i_ExceptionMessage = null) : base(i_Force, i_EstimatedDuration)
    {
      this.IsExecuting = i_IsExecuting;
      this.ExceptionMessage = i_ExceptionMessage;
    }
  }
}
