/*
 * A ManualResetEventSlim whose WaitOne returns true when signaled and false on timeout or
 * cancellation. IsWaiting is true only while a call is blocked.
 */
using System.Threading;
using System.Threading.Tasks;

namespace LanreFen.BlueFire.Core.Threading
{
  using System;

  public class AsyncWaitHandle : ManualResetEventSlim
  {
    #region Constructors

    public AsyncWaitHandle( bool state = false ) : base( state )
    {
    }

    #endregion

    #region Public Properties

    public bool IsWaiting { get; private set; }

    #endregion

    #region Public Functions

    public bool WaitOne( CancellationToken token, int timeout = -1 )
    {
      try
      {
        var isNotCanceled = true;
        IsWaiting = true;
        if( timeout != -1 )
        {
          // A timed-out wait returns false here. Cancellation throws instead, and the catch below
          // maps it to false.
          isNotCanceled = Wait( new TimeSpan( 0, 0, 0, 0, timeout ), token );
        }
        else
        {
          Wait( token );
        }

        return isNotCanceled;
      }
      catch( OperationCanceledException )
      {
        return false;
      }
      finally
      {
        IsWaiting = false;
      }
    }

    public async Task<bool> WaitOneAsync( CancellationToken token, int timeout = -1 )
    {
      // The token is also given to Task.Run, so an already canceled token yields a canceled task
      // rather than false.
      return await Task.Run( () => WaitOne( token, timeout ), token ).ConfigureAwait( false );
    }

    #endregion
  }
}
