/*
 * An error keyed by the security device involved, with an empty status string and the Simulation
 * category.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects
{
  [Serializable]
  public class SecurityBreachedError : Error
  {
    #region Constructors

    public SecurityBreachedError( BfKey securityDeviceId )
      : base( string.Empty, securityDeviceId )
    {
      Category = Category.Simulation;
    }

    #endregion
  }
}
