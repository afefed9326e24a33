/*
 * The base for planning warnings. It passes an empty status string and an optional key, keeps
 * optional free text in the read-only Message field, and sets the Planning category.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects.WarningObjects.PlanningWarns
{
  [Serializable]
  public class PlanningWarn : Warning
  {
    #region Public Fields

    public readonly string Message;

    #endregion

    #region Constructors

    public PlanningWarn( BfKey objectKey = null, string message = null )
      : base( string.Empty, objectKey )
    {
      Category = Category.Planning;
      Message = message;
    }

    #endregion
  }
}
