using System;
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using LanreFen.BlueFire.Core.Math.Units;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Set of boxes sharing one BoxSize, with a center list and an extents list that are compared and
  /// cloned in order.
  /// </summary>
  [Serializable]
  public class Boxes : Primitive, IEquatableObj<Boxes>
  {
    public Boxes() : base()
    {
      VisibilityStyle = VisibilityStyle.EdgeLine;
    }

    public double BoxSize { get; set; }
    public List<Point> BoxCenters { get; set; }
    public List<Vector> Extends { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    /// <summary>
    /// Deep copy so the clone's point and vector lists can be changed without touching this
    /// instance; both lists must be non-null here or Select throws.
    /// </summary>
    public override Item Clone()
    {
      Boxes result = (Boxes) base.Clone();
      result.BoxCenters = BoxCenters.Select(center => center.Clone()).ToList();
      result.Extends = Extends.Select(center => center.Clone()).ToList();
      return result;
    }

    #region IEquatableObj<Boxes> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Boxes obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Two null lists count as equal; one null and one non-null fails the count check below.
      var bothEmptyPoints = BoxCenters == null && obj.BoxCenters == null;

      var bothEmptyExtends = Extends == null && obj.Extends == null;

      // Counts are checked before SequenceEqual so lists of different length fail fast; the order
      // of elements matters, so the same boxes listed in another order are unequal.
      return BfMath.Equals(BoxSize, obj.BoxSize) &&
             (bothEmptyPoints || (BoxCenters != null && obj.BoxCenters != null && BoxCenters.Count == obj.BoxCenters.Count))  &&
             (bothEmptyExtends || (Extends != null && obj.Extends != null && Extends.Count == obj.Extends.Count)) &&
             (bothEmptyPoints || BoxCenters.SequenceEqual(obj.BoxCenters)) &&
             (bothEmptyExtends || Extends.SequenceEqual(obj.Extends));
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Boxes;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
