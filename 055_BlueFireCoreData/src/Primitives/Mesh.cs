using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Triangle or polygon mesh as points plus face indices into Points.
  /// </summary>
  [Serializable]
  public class Mesh : Primitive, 
    IEquatableObj<Mesh>
  {
    public Mesh() : base()
    {
      VisibilityStyle = VisibilityStyle.SolidEdge;
    }

    public List<Point> Points { get; set; }
    public List<int> FaceIndices { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    /// <summary>
    /// Throws when either list is null; the points are deep-copied and the index list copied.
    /// </summary>
    public override Item Clone()
    {
      Mesh result = (Mesh) base.Clone();
      result.Points = Points.Select(center => center.Clone()).ToList();
      result.FaceIndices = FaceIndices.ToList();
      return result;
    }

    #region IEquatableObj<Mesh> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Mesh obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Despite the names, this flag is about Points and the next one about FaceIndices.
      var bothFacesIndicesEmpty = (Points ?? obj.Points) is null;

      var bothEmptyPoints = FaceIndices == null && obj.FaceIndices == null;

      // Counts are checked before the ordered comparisons, so a mesh with its points reordered is
      // unequal.
      return (bothFacesIndicesEmpty || Points is not null && obj.Points is not null && Points.Count == obj.Points.Count) &&
        (bothEmptyPoints || FaceIndices is not null && obj.FaceIndices is not null && FaceIndices.Count == obj.FaceIndices.Count)
        && (bothFacesIndicesEmpty || Points.SequenceEqual(obj.Points)) &&
        (bothEmptyPoints || FaceIndices.SequenceEqual(obj.FaceIndices));
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Mesh;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
