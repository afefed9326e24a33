using BlueFire.Core.Data.Serialization;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.Math.Interfaces;
using Newtonsoft.Json;
using System;

namespace BlueFire.Core.Data.Primitives
{
  /// <summary>
  /// Reference to imported CAD data by its identifiers plus placement, scale and mirror.
  /// </summary>
  [Serializable]
  public class CadPrimitive : Primitive, IEquatableObj<CadPrimitive>
  {
    public string CadID { get; set; }
    public string BrepID { get; set; }
    public bool IsDrawing { get; set; }
    public bool IsSystemCad { get; set; }
    public Vector Scale { get; set; }
    public Transform MirrorPlane { get; set; }
    
    /// <summary>
    /// Custom converter controls how the options are written to JSON.
    /// </summary>
    [JsonConverter(typeof(JsonCadImportOptionsConverter))]
    public CadImportOptions ImportOptions { get; set; }

    public override TResult Accept<TResult>(IPrimitiveVisitor<TResult> primitiveVisitor)
    {
      return primitiveVisitor.Visit(this);
    }

    #region IEquatableObj<CadPrimitive> implementation

    /// <summary>
    /// Returns true if the current object is equal to the corresponding
    /// parameter object of the same type
    /// </summary>
    /// <param name="obj">the object compared for equality</param>
    /// <returns>true if they are equal</returns>
    public bool Equals(CadPrimitive obj)
    {
      if (obj == null) { return false; }

      // If both objects point to same reference they are equal
      if (ReferenceEquals(this, obj)) { return true; }

      // ImportOptions does not take part in equality, so primitives differing only in import
      // settings compare equal.
      return string.Equals(CadID, obj.CadID) &&
             string.Equals(BrepID, obj.BrepID) &&
             IsDrawing == obj.IsDrawing &&
             IsSystemCad == obj.IsSystemCad &&
            (Scale == null && obj.Scale == null || Scale != null && Scale.Equals(obj.Scale)) &&
            (MirrorPlane == null && obj.MirrorPlane == null || MirrorPlane != null && MirrorPlane.Equals(obj.MirrorPlane));
    }

    /// <summary>
    /// Determines whether the specified Object is equal to the current Object
    /// </summary>
    /// <param name="other"></param>
    /// <returns>True if equal</returns>
    public override bool Equals(Object other)
    {
      var equatable = other as CadPrimitive;
      if (equatable is null) { return false; }
      return Equals(equatable);
    }

    #endregion
  }
}
