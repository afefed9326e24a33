using LanreFen.BlueFire.Core.Extensions;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using ProtoBuf;
using System;
using System.Collections.Generic;
using System.Linq;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Point cloud serialized with protobuf-net; field numbers 1 to 3 are part of the wire format and
  /// must not be reused or renumbered.
  /// </summary>
  [Serializable]
  [ProtoContract]
  public class Cloud : Primitive, IEquatableObj<Cloud>
  {
    /// <summary>
    /// OverwriteList replaces any existing list on deserialization instead of appending to it.
    /// </summary>
    [ProtoMember(1, OverwriteList = true)]
    public List<Point> Points { get; set; }

    /// <summary>
    /// Defines the size to use in case of Auto.
    /// </summary>
    [ProtoMember(2)]
    public float Size { get; set; } = 0.1f;

    /// <summary>
    /// Track it because we shouldn't assume Points is complete after the deserialization
    /// </summary>
    [ProtoMember(3)]
    public int PointCount { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    /// <summary>
    /// Throws when Points is null; the clone gets its own copies of the points.
    /// </summary>
    public override Item Clone()
    {
      Cloud result = (Cloud) base.Clone();
      result.Points = Points.Select(center => center.Clone()).ToList();
      return result;
    }

    #region IEquatableObj<Cloud> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Cloud obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Points are compared as sets: order and repeats are ignored, but the counts must still
      // match, so [A,A,B] and [A,B,B] can still compare equal.
      return
        BfMath.Equals(Size, obj.Size) &&
        PointCount == obj.PointCount &&
        ((Points ?? obj.Points) is null ||
        Points is not null && obj.Points is not null && Points.Count == obj.Points.Count
        && Points.AreEqualWithoutOrderNorRepetitions(obj.Points));
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Cloud;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
