using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Cone built on Line, so Length and the Line equality also apply.
  /// </summary>
  [Serializable]
  public class Cone :
    Line,
    IEquatableObj<Cone>
  {
    public Cone() : base()
    {
      VisibilityStyle = VisibilityStyle.SolidLine;
    }

    public double TopRadius { get; set; }

    public double BottomRadius { get; set; }

    public double AngleInside { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    public override string ToString()
    {
      return $@"{nameof(Cone)} with Length:{Length}";
    }


    #region IEquatableObj<Cone> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Cone obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // The cheap radius and angle checks run before base.Equals, which compares Length.
      return
        BfMath.Equals(TopRadius, obj.TopRadius) &&
        BfMath.Equals(BottomRadius, obj.BottomRadius) &&
        BfMath.Equals(AngleInside, obj.AngleInside) &&
        base.Equals(obj);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Cone;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }

    #endregion
  }
}
