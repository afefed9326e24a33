using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Sphere subtype with no data of its own; it differs from Sphere only in the visitor overload it
  /// reaches.
  /// </summary>
  [Serializable]
  public class FaceReflector : Sphere
  {
    public FaceReflector() : base()
    {
      VisibilityStyle = VisibilityStyle.SolidLine;
    }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(FaceReflector obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // Adds nothing beyond the Sphere comparison.
      return base.Equals(obj);
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      // A plain Sphere is never equal to a FaceReflector through this override.
      var equatable = other as FaceReflector;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }
  }
}
