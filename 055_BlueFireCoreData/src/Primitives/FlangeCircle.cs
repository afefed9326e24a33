using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Circle with flange and shaft heights; equality adds both heights to the Circle check.
  /// </summary>
  [Serializable]
  public class FlangeCircle :
    Circle,
    IEquatableObj<FlangeCircle>
  {
    public FlangeCircle()
      : base()
    {
      VisibilityStyle = VisibilityStyle.EdgeLine;
    }

    public double FlangeHeight { get; set; }

    public double ShaftHeight { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    #region IEquatableObj<FlangeCircle> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(FlangeCircle obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Heights are compared first, then the radius through Circle.Equals.
      return
        BfMath.Equals(FlangeHeight, obj.FlangeHeight) &&
        BfMath.Equals(ShaftHeight, obj.ShaftHeight) &&
        base.Equals(obj);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as FlangeCircle;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
