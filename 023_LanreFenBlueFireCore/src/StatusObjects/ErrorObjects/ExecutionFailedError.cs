/*
 * An error for failed execution in the Execution category, optionally wrapping an inner error.
 * PopMessage always returns true, whereas StatusObject leaves it false.
 */
namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects
{
  using System;

  [Serializable]
  public class ExecutionFailedError : Error
  {
    #region Constructors

    public ExecutionFailedError()
      : base( null )
    {
      Category = Category.Execution;
    }

    public ExecutionFailedError( Error inner )
      : base( inner, null, null )
    {
      Category = Category.Execution;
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
