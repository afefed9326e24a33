using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Cylinder built on Line; equality is Radius plus the Line length.
  /// </summary>
  [Serializable]
  public class Cylinder :
    Line,
    IEquatableObj<Cylinder>
  {
    public Cylinder()
      : base()
    {
      VisibilityStyle = VisibilityStyle.SolidLine;
    }

    /// <summary>
    /// Gets/sets radius of the Cylinder
    /// </summary>
    public double Radius { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    public override string ToString()
    {
      return $@"{nameof(Cylinder)} with Length:{Length}";
    }

    #region IEquatableObj<Cylinder> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Cylinder obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Radius is compared within tolerance first, then the Line part via base.Equals.
      return BfMath.Equals(Radius, obj.Radius) && base.Equals(obj);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Cylinder;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
