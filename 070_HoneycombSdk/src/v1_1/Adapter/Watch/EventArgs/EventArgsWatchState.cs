/*
 * WatchState is a fixed set of six named states with values 0 to 5, which the private constructor
 * keeps closed. EventArgsWatchState carries one of them with a message. The lookups are instance
 * methods, so callers reach them through an existing state such as WatchState.Offline.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch.EventArgs
{
  public class WatchState
  {
    public static WatchState Offline { get; } = new WatchState(0, "Offline");

    public static WatchState Online { get; } = new WatchState(1, "Online");

    public static WatchState Idle { get; } = new WatchState(2, "Idle");

    public static WatchState Busy { get; } = new WatchState(3, "Busy");

    /// <summary>
    /// Its Name is "Exception", so FromString("exception") finds this state while
    /// FromString("ExceptionOn") finds nothing.
    /// </summary>
    public static WatchState ExceptionOn { get; } = new WatchState(4, "Exception");

    public static WatchState ExceptionOff { get; } = new WatchState(5, "Exception Cleared");

    public int Value { get; }

    public string Name { get; }

    private WatchState(int i_Val, string i_Name)
    {
      Value = i_Val;
      Name = i_Name;
    }

    public IEnumerable<WatchState> List()
    {
      return new[] { Offline, Online, Idle, Busy, ExceptionOn, ExceptionOff };
    }

    public WatchState FromString(string i_StateString)
    {
      // Compares names ignoring case and returns null when none matches.
      return List().FirstOrDefault(i_R => string.Equals(i_R.Name, i_StateString, StringComparison.OrdinalIgnoreCase));
    }

    public WatchState FromValue(int i_Value)
    {
      // Returns null for any value outside 0 to 5.
      return List().FirstOrDefault(i_R => i_R.Value == i_Value);
    }
  }

  public class EventArgsWatchState : EventArgsWatchBase
  {
    public WatchState WatchState { get; }

    public string Message { get; }

    public EventArgsWatchState(WatchState i_WatchState, string i_Message, TimeSpan i_EstimatedDuration, bool i_Force = false) : base (i_Force, i_EstimatedDuration)
    {
      this.WatchState = i_WatchState;
      this.Message = i_Message;
    }
  }
}
