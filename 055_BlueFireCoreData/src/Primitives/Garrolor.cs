using System;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using BlueFire.Core.Data.Interfaces;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Garrolor primitive; equality compares only SideLength.
  /// </summary>
  [Serializable]
  public class Garrolor :
    Primitive,
    IPlanarPrimitive,
    IAxisPrimitive,
    IPointPrimitive,
    IEquatableObj<Garrolor>
  {
    public Garrolor()
      : base()
    {
      VisibilityStyle = VisibilityStyle.EdgeLine;
    }

    public double SideLength { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    #region IEquatableObj<Garrolor> implementation
    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Garrolor obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Base-class state is not compared, so garrolors with equal sides compare equal wherever they
      // are placed.
      return BfMath.Equals(SideLength, obj.SideLength);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Garrolor;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
