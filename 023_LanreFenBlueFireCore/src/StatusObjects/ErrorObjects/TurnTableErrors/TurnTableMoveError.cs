/*
 * A turn-table error for movement failures. It forwards the key, numeric id and error code
 * unchanged to TurnTableError.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects.TurnTableErrors
{
  [Serializable]
  public class TurnTableMoveError : TurnTableError
  {
    #region Constructors

    public TurnTableMoveError( BfKey tt, int ttId, int errorCode )
      : base( tt, ttId, errorCode )
    {
    }

    #endregion
  }
}
