using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Box primitive drawn as a solid; equality compares only its three dimensions within the BfMath
  /// tolerance.
  /// </summary>
  [Serializable]
  public class Box : Primitive, IEquatableObj<Box>
  {
    public Box()
      : base()
    {
      VisibilityStyle = VisibilityStyle.SolidLine;
    }

    /// <summary>
    /// Gets/sets the width of the Box
    /// </summary>
    public virtual double Width { get; set; }

    /// <summary>
    /// Gets/sets the length of the Box
    /// </summary>
    public virtual double Length { get; set; }

    /// <summary>
    /// Gets/sets the height of the Box
    /// </summary>
    public virtual double Height { get; set; }

    /// <summary>
    /// Double dispatch: the visitor's overload for Box is chosen at compile time from the static
    /// type of this.
    /// </summary>
    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    #region IEquatableObj<Box> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(Box obj)
    {
      if (obj == null) { return false; }

      if (ReferenceEquals(this, obj)) { return true; }

      // Only Width, Length and Height take part, so two boxes with equal sizes but different
      // base-class state compare equal.
      return
        BfMath.Equals(Width, obj.Width) &&
        BfMath.Equals(Length, obj.Length) &&
        BfMath.Equals(Height, obj.Height);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as Box;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
