/*
 * An info for started execution, in the Execution category and with PopMessage always true. It
 * carries a settable program key and an IsExecute flag.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects.InfoObjects
{
  [Serializable]
  public class ExecutionStartedInfo : Info
  {
    public ExecutionStartedInfo() : base( null )
    {
      Category = Category.Execution;
    }

    public BfKey ProgramId { get; set; }
    public bool IsExecute { get; set; }

    public override bool PopMessage
    {
      get { return true; }
    }
  }
}
