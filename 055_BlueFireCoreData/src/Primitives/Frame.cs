using LanreFen.BlueFire.Core.Math.Interfaces;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Frame has no data of its own here, so every Frame equals every other Frame.
  /// </summary>
  [Serializable]
  public class Frame :
    Primitive,
    IEquatableObj<Frame>
  {
    public  Frame() : base()
    {
      VisibilityStyle = VisibilityStyle.SolidLine;
    }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    #region IEquatableObj<Frame> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Frame obj)
    {
      // Any non-null Frame compares equal.
      return obj != null;
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Frame;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }

    #endregion
  }
}
