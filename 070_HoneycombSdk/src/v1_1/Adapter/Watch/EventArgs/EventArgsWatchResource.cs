/*
 * Watch event telling whether a resource is in use, with a message; unlike the sibling events, the
 * estimated duration must be passed explicitly.
 */
using System;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch.EventArgs
{
  public class EventArgsWatchResource : EventArgsWatchBase
  {
    public bool InUse { get; }

    public string Message { get; }

    public EventArgsWatchResource(bool i_InUse, string i_Message, TimeSpan i_EstimatedDuration, bool i_Force = false) : base(i_Force, i_EstimatedDuration)
    {
      this.InUse = i_InUse;
      this.Message = i_Message;
    }
  }
}
