using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using BlueFire.Core.Data.Interfaces;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Axis primitive and base of Cone and Cylinder, which add to its Length check.
  /// </summary>
  [Serializable]
  public class Line :
    Primitive,
    IAxisPrimitive,
    IEquatableObj<Line>
  {
    public Line()
      : base()
    {
      VisibilityStyle = VisibilityStyle.EdgeLine;
    }

    public double Length { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    public override string ToString()
    {
      return $@"{nameof(Line)} with Length:{Length}";
    }

    #region IEquatableObj<Line> implementation
    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Line obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Only Length within tolerance is compared; position and direction are not.
      return BfMath.Equals(Length, obj.Length);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Line;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
