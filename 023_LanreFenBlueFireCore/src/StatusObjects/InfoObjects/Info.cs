/*
 * The base of the informational status objects. Both constructors forward to StatusObject and then
 * set Severity to Info. The JsonConstructor-marked overload has no key parameter and passes null,
 * while the other takes an optional key.
 */
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.StatusObjects.InfoObjects
{
  using System;
  using Data;

  [Serializable]
  public class Info : StatusObject
  {
    #region Constructors

    public Info( string statusObjectString, BfKey objectKey = null, params object[] statusObjectParameters )
      : base( statusObjectString, objectKey, statusObjectParameters )
    {
      Severity = Severity.Info;
    }

    [JsonConstructor]
    public Info( string statusObjectString, params object[] statusObjectParameters )
      : base( statusObjectString, null, statusObjectParameters )
    {
      Severity = Severity.Info;
    }

    #endregion
  }
}
