/*
 * Watch event carrying a hardware message; the duration defaults to zero and force to false, and
 * both are handed to the base.
 */
using System;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch.EventArgs
{
  public class EventArgsWatchHardware : EventArgsWatchBase
  {
    public string Message { get; }
    
    public EventArgsWatchHardware(string i_Message, TimeSpan i_EstimatedDuration = new TimeSpan(), bool i_Force = false) : base(i_Force, i_EstimatedDuration)
    {
      this.Message = i_Message;
    }
  }
}
