/*
 * The base for planning errors. It passes an empty status string and the optional key to Error,
 * keeps the optional free text in the read-only Message field, and sets the Planning category.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.StatusObjects.ErrorObjects;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects.PlanningErrors
{
  [Serializable]
  public class PlanningError : Error
  {
    #region Public Fields

    public readonly string Message;

    #endregion
    #region Constructors

    public PlanningError( BfKey objectKey = null, string message = null )
      : base( string.Empty, objectKey )
    {
      Message = message;
      Category = Category.Planning;
    }

    #endregion
  }
}
