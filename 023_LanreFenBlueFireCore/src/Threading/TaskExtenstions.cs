/*
 * Task helpers. They run a delegate on a new single-threaded-apartment thread and expose the
 * outcome as a Task, attach a completion continuation to a task, and turn any WaitHandle into an
 * awaitable Task through the thread pool's wait registration.
 */
using System.Runtime.CompilerServices;

namespace LanreFen.BlueFire.Core.Threading
{
  using System;
  using System.Threading;
  using System.Threading.Tasks;

  public static class TaskExtenstions
  {
    #region Public Functions

    public static Task<T> StartStaTask<T>( Func<T> func )
    {
      // Each call starts a new dedicated thread rather than a pool thread. An exception from func
      // is stored in the task instead of ending the process.
      var tcs = new TaskCompletionSource<T>();
      var thread = new Thread( () =>
      {
        try
        {
          tcs.SetResult( func() );
        }
        catch( Exception e )
        {
          tcs.SetException( e );
        }
      } );
      // The apartment state must be set before Start, because setting it on a started thread
      // throws.
      thread.SetApartmentState( ApartmentState.STA );
      thread.Start();
      return tcs.Task;
    }

    public static Task StartStaTask( Action func )
    {
      // The int-typed source is returned as a plain Task, so its result of 0 does not show through
      // the return type.
      var tcs = new TaskCompletionSource<int>();
      var thread = new Thread( () =>
      {
        try
        {
          func();
          tcs.SetResult( 0 );
        }
        catch( Exception e )
        {
          tcs.SetException( e );
        }
      } );
      thread.SetApartmentState( ApartmentState.STA );
      thread.Start();
      return tcs.Task;
    }

    public static void RunInBackground( this Task task )
    {
      // The continuation runs whether the task succeeds, faults or is canceled, and the method
      // returns without waiting for either.
      task.ContinueWith( tsk =>
      {
        var d = tsk.IsCompleted;
      } ).ConfigureAwait( false );
    }

    /// <summary>
    /// Lets code write await directly on any WaitHandle.
    /// </summary>
    public static TaskAwaiter GetAwaiter( this WaitHandle handle )
    {
      return handle.ToTask().GetAwaiter();
    }

    public static Task ToTask( this WaitHandle handle )
    {
      var tcs = new TaskCompletionSource<object>();
      var localVariableInitLock = new object();
      // The lock is held until callbackHandle has been assigned. A callback that fires at once
      // therefore waits on the same lock before it reads the handle.
      lock( localVariableInitLock )
      {
        RegisteredWaitHandle callbackHandle = null;
        callbackHandle = ThreadPool.RegisterWaitForSingleObject(
          handle,
          ( state, timedOut ) =>
          {
            // The timeout is infinite, so the callback runs only when the handle is signaled. The
            // task completes before the wait registration is released.
            tcs.SetResult( null );
            lock( localVariableInitLock )
            {
              callbackHandle?.Unregister( null );
            }
          },
          null,                 // No state object to pass to the callback
          -1,                   // We want to wait forever
          true );               // Execute the callback only once (not that it matters)
      }

      return tcs.Task;
    }

    #endregion
  }
}
