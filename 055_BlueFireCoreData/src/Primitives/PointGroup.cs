using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Group of transforms with a display size and a separately tracked count.
  /// </summary>
  [Serializable]
  public class PointGroup :
    Primitive, 
    IEquatableObj<PointGroup>
  {
    public List<Transform> Points { get; set; }
    public float Size { get; set; }
    public int PointCount { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    /// <summary>
    /// Throws when Points is null; the clone gets its own copies of the transforms.
    /// </summary>
    public override Item Clone()
    {
      PointGroup result = (PointGroup) base.Clone();
      result.Points = Points.Select(center => center.Clone()).ToList();
      return result;
    }

    #region IEquatableObj<PointGroup> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(PointGroup obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Unlike Cloud, order matters here: the same transforms listed in another order are unequal.
      return
        BfMath.Equals(Size, obj.Size) &&
        PointCount == obj.PointCount &&
        ((Points ?? obj.Points) is null ||
        Points is not null && obj.Points is not null && Points.Count == obj.Points.Count &&
        Points.SequenceEqual(obj.Points));
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as PointGroup;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }

    #endregion
  }
}
