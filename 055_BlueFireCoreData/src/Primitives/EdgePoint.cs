using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Vertex with a thickness; equality adds Thickness to the Vertex check.
  /// </summary>
  [Serializable]
  public class EdgePoint :
    Vertex,
    IEquatableObj<EdgePoint>
  {
    public double Thickness {get;set;}

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    #region IEquatableObj<EdgePoint> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(EdgePoint obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Thickness is compared first, then the Vertex part via base.Equals.
      return BfMath.Equals(Thickness, obj.Thickness) && base.Equals(obj);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as EdgePoint;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
