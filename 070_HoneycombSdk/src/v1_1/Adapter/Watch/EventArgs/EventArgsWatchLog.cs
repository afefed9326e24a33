/*
 * Watch event carrying a log message; the duration defaults to zero and force to false, and both
 * go to the base constructor.
 */
using System;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch.EventArgs
{
  public class EventArgsWatchLog : EventArgsWatchBase
  {
    public string Message { get; }

    public EventArgsWatchLog(string i_Message, TimeSpan i_EstimatedDuration = new TimeSpan(), bool i_Force = false) : base(i_Force, i_EstimatedDuration)
    {
      this.Message = i_Message;
    }
  }
}
