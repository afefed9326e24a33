/*
 * An error for cancellation that passes null as its message. The first constructor takes a
 * category, defaulting to Other. The wrapping constructor keeps the inner error and always uses
 * Other.
 */
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects
{
  using System;

  [Serializable]
  public class CanceledError : Error
  {
    #region Constructors

    [JsonConstructor]
    public CanceledError( Category category = Category.Other )
      : base( null )
    {
      Category = category;
    }

    public CanceledError( Error inner )
      : base( inner, null, null )
    {
      Category = Category.Other;
    }

    #endregion
  }
}
