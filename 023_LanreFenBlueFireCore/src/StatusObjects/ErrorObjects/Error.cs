/*
 * The base of the error status objects. Each constructor forwards its message, key and format
 * parameters to StatusObject and then sets Severity to Error. The JsonConstructor-marked overload
 * passes no key. Only the third constructor records an inner error, which cannot be changed
 * afterwards. ErrorCode stays settable and is filled by TurnTableError.
 */
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects
{
  using System;
  using Data;

  [Serializable]
  public class Error : StatusObject
  {
    #region Constructors

    public Error( string statusObjectString, BfKey objectKey = null, params object[] statusObjectParameters )
      : base( statusObjectString, objectKey, statusObjectParameters )
    {
      Severity = Severity.Error;
    }

    [JsonConstructor]
    public Error( string statusObjectString, params object[] statusObjectParameters )
      : base( statusObjectString, null, statusObjectParameters )
    {
      Severity = Severity.Error;
    }

    public Error( Error inner, string statusObjectString, BfKey objectKey = null, params object[] statusObjectParameters )
      : base( statusObjectString, objectKey, statusObjectParameters )
    {
      Severity = Severity.Error;
      InnerError = inner;
    }
    #endregion

    #region Public Properties

    public Error InnerError { get; }

    public int ErrorCode { get; set; }

    #endregion
  }
}
