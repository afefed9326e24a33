using System;
using System.Linq;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using LanreFen.BlueFire.Core.Extensions;
using BlueFire.Core.Data.Interfaces;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Plane with optional defining points; equality looks only at those points.
  /// </summary>
  [Serializable]
  public class Plane :
    Primitive,
    IPlanarPrimitive,
    IAxisPrimitive,
    IPointPrimitive,
    IEquatableObj<Plane>
  {
    public Plane()
      : base()
    {
      VisibilityStyle = VisibilityStyle.EdgeLine;
    }

    public System.Collections.Generic.List<Point> Points { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    public override Item Clone()
    {
      // Throws when Points is null; the clone gets its own copies of the points.
      Plane result = (Plane) base.Clone();
      result.Points = Points.Select(center => center.Clone()).ToList();
      return result;
    }

    #region IEquatableObj<Plane> implementation
    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Plane obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Points are compared as a set within equal counts; two planes with no points at all compare
      // equal.
      return
        (Points ?? obj.Points) is null ||
        Points is not null && obj.Points is not null && Points.Count == obj.Points.Count &&
        Points.AreEqualWithoutOrderNorRepetitions(obj.Points);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Plane;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
