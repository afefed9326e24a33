using LanreFen.BlueFire.Core.Math.Interfaces;
using LanreFen.BlueFire.Core.Math;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Slot with flange and shaft heights; equality adds both heights to the Slot check.
  /// </summary>
  [Serializable]
  public class FlangeSlot : 
    Slot,
    IEquatableObj<FlangeSlot>
  {
    public FlangeSlot()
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

    #region IEquatableObj<FlangeSlot> implementation
    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(FlangeSlot obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Heights are compared first, then the Slot part via base.Equals.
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
      var equatable = other as FlangeSlot;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
    #endregion
  }
}
