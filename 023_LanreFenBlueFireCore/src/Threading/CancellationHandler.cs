namespace LanreFen.BlueFire.Core.Threading
{
  using System;
  using System.Collections.Generic;
  using System.Diagnostics.CodeAnalysis;
  using System.Linq;
  using System.Threading;

  /// <summary>
  /// Thread safe Cancellation Handler.
  /// Allows multiple threads use the same Cancellation Handler concurrently without a need for external synchronization
  /// </summary>
  public class CancellationHandler : IDisposable
  {
    #region Private Members

    private readonly List<CancellationTokenSource> _linkedSources = new List<CancellationTokenSource>();

    private readonly List<CancellationTokenSource> _canceledSources = new List<CancellationTokenSource>();

    private bool _wasDisposed;

    /// <summary>
    /// Instead of locking the "this",we use a local object for locking purpose.
    /// This is because if we locked "this", the outside code could have also locked on the object and need to wait for its own lock to be released. 
    /// </summary>
    private readonly object _lock = new object();

    /// <summary>
    /// The current cancelation token of the sensor to be passed to computation methods
    /// </summary>
    private CancellationTokenSource _tcs;

    #endregion

    #region Public Functions

    [SuppressMessage( "Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors" )]
    public CancellationTokenSource GetTokenSource()
    {
      // Every public member takes _lock, so callers need no synchronization of their own.
      lock( _lock )
      {
        return GetTokenSourceNoLock();
      }
    }

    /// <summary>
    /// Throws once disposed. With bCreate false it never creates a source and returns null when
    /// none exists; the callers below use it only for the disposed check.
    /// </summary>
    private CancellationTokenSource GetTokenSourceNoLock( bool bCreate = true )
    {
      if( _wasDisposed )
      {
        throw new ObjectDisposedException( "Cancellation Handler was disposed" );
      }

      // Lazily creates the shared source, so repeated calls return the same source until Cancel or
      // Close clears it.
      return _tcs ?? ( bCreate ? ( _tcs = new CancellationTokenSource() ) : null );
    }

    /// <summary>
    /// This is intended to be called by methods that are computationally intensive
    /// and need a local token to periodically check for termination requests. 
    /// It does not create a new one everytime !!!, (in that case it would need a counter only end token should be canceled)
    /// </summary>
    public CancellationToken GetToken()
    {
      lock( _lock )
      {
        return GetTokenSourceNoLock().Token;
      }
    }

    /// <summary>
    /// This is intended to be called by methods that are computationally intensive
    /// and need a local token if it also must respond to the tool termination signal (e.g.MoveToAsync) 
    /// </summary>
    public CancellationToken GetToken( CancellationToken external )
    {
      lock( _lock )
      {
        var cts = CancellationTokenSource.CreateLinkedTokenSource( GetTokenSourceNoLock().Token, external );
        _linkedSources.Add( cts );

        return cts.Token;
      }
    }

    /// <summary>
    /// Signals to any running calculation expensive method that it should terminate immediately
    /// and to the token source releasing it resources
    /// </summary>
    public void Cancel( bool close = true )
    {
      lock( _lock )
      {
        GetTokenSourceNoLock( false );
        if( _tcs != null )
        {
          _tcs.Cancel();
          // The canceled source is kept rather than disposed, so tokens already handed out stay
          // usable until Close.
          _canceledSources.Add( _tcs );
          // Cleared so that the next GetToken starts a fresh, uncanceled source.
          _tcs = null;
        }

        if( close )
        {
          Close();
        }
      }
    }

    /// <summary>
    /// Clear all resources and retains the CancellationHandler in a clean state.
    /// Should be called when a new operation is about to begin after the previous one was canceled or completed successfully 
    /// </summary>
    public void Close()
    {
      lock( _lock )
      {
        GetTokenSourceNoLock( false );
        if( _tcs != null )
        {
          _tcs.Dispose();
          _tcs = null;
        }

        foreach( var source in _linkedSources )
        {
          source.Dispose();
        }

        _linkedSources.Clear();
        foreach( var src in _canceledSources.Where( s => s != null ) )
        {
          src.Dispose();
        }

        _canceledSources.Clear();
      }
    }

    /// <summary>
    /// Unlike Close, this leaves canceled sources in their list. Afterwards every getter, Cancel
    /// and Close throw ObjectDisposedException.
    /// </summary>
    public void Dispose()
    {
      lock( _lock )
      {
        if( _tcs != null )
        {
          _tcs.Dispose();
          _tcs = null;
        }

        foreach( var source in _linkedSources )
        {
          source.Dispose();
        }

        _linkedSources.Clear();
        _wasDisposed = true;
      }
    }

    #endregion
  }
}
