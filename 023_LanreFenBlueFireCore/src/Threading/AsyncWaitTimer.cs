/*
 * An AsyncWaitHandle that records an elapsed time when it is signaled, so a woken waiter can read
 * Elapsed.
 */
using System;
using System.Threading;

namespace LanreFen.BlueFire.Core.Threading
{
  public class AsyncWaitTimer : AsyncWaitHandle
  {
    #region Public Properties

    public TimeSpan Elapsed { get; private set; } = TimeSpan.Zero;

    #endregion

    #region Constructors

    public AsyncWaitTimer( bool state = false ) : base( state )
    {
    }

    #endregion

    #region Public Functions

    public void Set( TimeSpan elapsed )
    {
      // Elapsed is written before the event is signaled, so a waiter never wakes to a stale value.
      // The cast then calls the base Set with no arguments.
      Elapsed = elapsed;
      ( (ManualResetEventSlim)this ).Set();
    }

    #endregion
  }
}
