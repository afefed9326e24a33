/*
 * An info in the Execution category with a null message and no key or extra data.
 */
using System;

namespace LanreFen.BlueFire.Core.StatusObjects.InfoObjects
{
  [Serializable]
  public class ExportEnableEvent : Info
  {
    public ExportEnableEvent()
      : base( null )
    {
      Category = Category.Execution;
    }
  }
}
