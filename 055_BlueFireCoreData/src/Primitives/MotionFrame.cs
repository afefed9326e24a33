using LanreFen.BlueFire.Core.Math.Interfaces;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// PolyLine subtype with no data of its own; only the visitor overload differs.
  /// </summary>
  [Serializable]
  public class MotionFrame :
    PolyLine,
    IEquatableObj<MotionFrame>
  {
    public MotionFrame()
      : base()
    {
      VisibilityStyle = VisibilityStyle.EdgeLine;
    }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    #region IEquatableObj<MotionFrame> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(MotionFrame obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Equality is the PolyLine comparison alone.
      return base.Equals(obj);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as MotionFrame;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }

    #endregion
  }
}
