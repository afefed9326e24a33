/*
 * An info for started validation, in the Validation category with a null message. PopMessage is
 * always true.
 */
using System;

namespace LanreFen.BlueFire.Core.StatusObjects.InfoObjects
{
  [Serializable]
  public class ValidationStartedInfo : Info
  {
    #region Constructors

    public ValidationStartedInfo() : base( null )
    {
      Category = Category.Validation;
    }

    #endregion

    #region Public Properties

    public override bool PopMessage
    {
      get { return true; }
    }
    #endregion
  }
}
