/*
 * An info for completed execution, in the Execution category and with PopMessage always true.
 * Times is a public text field that callers fill in after construction.
 */
namespace LanreFen.BlueFire.Core.StatusObjects.InfoObjects
{
  using System;

  [Serializable]
  public class ExecutionCompletedInfo : Info
  {
    #region Public Fields

    #region Constructors

    public ExecutionCompletedInfo() : base( null )
    {
      Category = Category.Execution;
    }

    public string Times;

    #endregion

    #endregion

    #region Public Properties

    public override bool PopMessage
    {
      get { return true; }
    }

    #endregion
  }
}
