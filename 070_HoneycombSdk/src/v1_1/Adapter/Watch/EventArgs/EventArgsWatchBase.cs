/*
 * Base data for watch events: records the local time at construction, an optional force flag, and
 * an estimated duration that defaults to zero.
 */
using System;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch.EventArgs
{
  public class EventArgsWatchBase : System.EventArgs
  {
    public DateTime DateTime { get; } = System.DateTime.Now;

    public TimeSpan EstimatedDuration { get; }

    public bool Force { get; }


    public EventArgsWatchBase(bool i_Force = false, TimeSpan i_EstimatedDuration = new TimeSpan())
    {
      this.EstimatedDuration = i_EstimatedDuration;
      this.Force = i_Force;
    }
  }
}
