/*
 * A serializable type outside the StatusObject hierarchy. Newtonsoft.Json builds it through its
 * sensor-key constructor.
 */
using System;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects.TrackerErrors
{
  using Data;

  [Serializable]
  public class TrackerRmsOutOfTolerance
  {
    #region Constructors
    [JsonConstructor]
    public TrackerRmsOutOfTolerance( BfKey sensor )
    {
    }

    #endregion
  }
}
