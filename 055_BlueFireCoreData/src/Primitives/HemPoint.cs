using LanreFen.BlueFire.Core.Math.Interfaces;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Vertex subtype with no data of its own; only the visitor overload differs.
  /// </summary>
  [Serializable]
  public class HemPoint :
    Vertex,
    IEquatableObj<HemPoint>
  {
    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    #region IEquatableObj<HemPoint> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(HemPoint obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Equality is the Vertex comparison alone.
      return base.Equals(obj);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as HemPoint;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
