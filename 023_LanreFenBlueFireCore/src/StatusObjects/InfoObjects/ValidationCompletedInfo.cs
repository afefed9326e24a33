/*
 * An info for completed validation, in the Validation category and with PopMessage always true.
 * Times and CumulativeLengthRobotMotions are text fields filled by the caller, and
 * ValidationStatus holds a settable result.
 */
namespace LanreFen.BlueFire.Core.StatusObjects.InfoObjects
{
  using System;

  [Serializable]
  public class ValidationCompletedInfo : Info
  {
    #region Public Fields

    #region Constructors

    public ValidationCompletedInfo() : base( null )
    {
      Category = Category.Validation;
    }

    public string Times;
    public string CumulativeLengthRobotMotions;

    #endregion

    #endregion

    #region Public Properties

    public override bool PopMessage
    {
      get { return true; }
    }

    public ValidationStatus ValidationStatus { get; set; }

    #endregion
  }
}
