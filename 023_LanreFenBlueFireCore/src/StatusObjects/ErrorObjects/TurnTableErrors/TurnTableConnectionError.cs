/*
 * A turn-table error for connection failures. It forwards the turn-table key, numeric id and error
 * code unchanged to TurnTableError.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects.TurnTableErrors
{
  [Serializable]
  public class TurnTableConnectionError : TurnTableError
  {
    #region Constructors

    public TurnTableConnectionError( BfKey tt, int ttId, int errorCode ) : base( tt, ttId, errorCode )
    {
    }

    #endregion
  }
}
