/*
 * A Hardware-category error keyed by a turn table. It records the device's numeric id in TtId and
 * the reported code in the inherited ErrorCode.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects.TurnTableErrors
{
  [Serializable]
  public class TurnTableError : Error
  {
    #region Constructors

    public TurnTableError( BfKey tt, int ttId, int errorCode )
      : base( string.Empty, tt )
    {
      Category = Category.Hardware;
      ErrorCode = errorCode;
      TtId = ttId;
    }

    #endregion

    public int TtId { get; private set; }
  }
}
