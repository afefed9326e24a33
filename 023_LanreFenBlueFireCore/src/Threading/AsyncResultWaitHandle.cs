/*
 * A ManualResetEventSlim that also carries a result. A producer calls Set(result), and consumers
 * block in WaitOne or WaitOneAsync and then read the stored value. Because the event is
 * manual-reset, it stays signaled after Set, and later waits return the same result at once until
 * Reset is called.
 */
using System.Threading;
using System.Threading.Tasks;

namespace LanreFen.BlueFire.Core.Threading
{
  using System;

  public class AsyncResultWaitHandle<T> : ManualResetEventSlim
  {
    #region Private Members

    private T _result;

    #endregion

    #region Constructors

    public AsyncResultWaitHandle( bool state = false ) : base( state )
    {
    }

    #endregion

    #region Public Properties

    public bool IsWaiting { get; private set; }

    #endregion

    #region Public Functions

    public T WaitOne( CancellationToken token, int timeout = -1 )
    {
      try
      {
        IsWaiting = true;
        // The timeout is in milliseconds, and -1 waits without limit. A timeout throws
        // OperationCanceledException, the same type that token cancellation raises.
        if( timeout != -1 )
        {
          if( !Wait( new TimeSpan( 0, 0, 0, 0, timeout ), token ) )
          {
            throw new OperationCanceledException( "Wait timed out" );
          }
        }
        else
        {
          Wait( token );
        }

        return _result;
      }
      finally
      {
        IsWaiting = false;
      }
    }

    public async Task<T> WaitOneAsync( CancellationToken token, int timeout = -1 )
    {
      // If the token is already canceled, Task.Run never starts the wait, and the returned task
      // ends canceled.
      return await Task.Run( () => WaitOne( token, timeout ), token ).ConfigureAwait( false );
    }

    public void Set( T result )
    {
      // The value is stored before signaling, so a woken waiter reads this result and not an older
      // one.
      _result = result;
      Set();
    }

    #endregion
  }
}
