/*
 * The base of the warning status objects. Both constructors forward to StatusObject and then set
 * Severity to Warning. Unlike Error and Info, the keyed constructor gives the key no default, and
 * the JsonConstructor-marked overload passes null. WarningCode is a settable number.
 */
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.StatusObjects.WarningObjects
{
  using System;
  using Data;

  [System.Serializable]
  public class Warning : StatusObject
  {
    #region Constructors

    public Warning( string statusObjectString, BfKey objectKey, params object[] statusObjectParameters )
      : base( statusObjectString, objectKey, statusObjectParameters )
    {
      Severity = Severity.Warning;
    }

    [JsonConstructor]
    public Warning( string statusObjectString, params object[] statusObjectParameters )
      : base( statusObjectString, null, statusObjectParameters )
    {
      Severity = Severity.Warning;
    }

    #endregion

    #region Public Properties

    public int WarningCode { get; set; }

    #endregion
  }
}
