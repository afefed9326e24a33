using BlueFire.Core.Data.Interfaces;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Planar, axis and point primitive; equality looks only at Radius.
  /// </summary>
  [Serializable]
  public class Circle :
    Primitive,
    IPlanarPrimitive,
    IAxisPrimitive,
    IPointPrimitive,
    IEquatableObj<Circle>
  {
    public Circle()
      : base()
    {
      VisibilityStyle = VisibilityStyle.EdgeLine;
    }

    public double Radius { get; set; }

    /// <summary>
    /// Double dispatch to the visitor's Circle overload; subclasses override this so they reach
    /// their own overload.
    /// </summary>
    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    public override string ToString()
    {
      return $@"{nameof(Circle)} with Radius:{Radius}";
    }

    #region IEquatableObj<Circle> implementation
    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Circle obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Base-class state is not compared, so circles with equal radii compare equal wherever they
      // are placed.
      return BfMath.Equals(Radius, obj.Radius);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Circle;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
