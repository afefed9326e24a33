using System;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using BlueFire.Core.Data.Interfaces;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Ellipse primitive; equality compares only the two axis lengths.
  /// </summary>
  [Serializable]
  public class Ellipse :
    Primitive,
    IPlanarPrimitive,
    IAxisPrimitive,
    IPointPrimitive,
    IEquatableObj<Ellipse>
  {
    public Ellipse()
      : base()
    {
      VisibilityStyle = VisibilityStyle.EdgeLine;
    }

    public double MajorLength { get; set; }
    public double MinorLength { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    #region IEquatableObj<Ellipse> implementation
    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Ellipse obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Major and minor are compared pairwise without swapping, so 3/2 and 2/3 are unequal.
      return
        BfMath.Equals(MajorLength, obj.MajorLength) &&
        BfMath.Equals(MinorLength, obj.MinorLength);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Ellipse;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
