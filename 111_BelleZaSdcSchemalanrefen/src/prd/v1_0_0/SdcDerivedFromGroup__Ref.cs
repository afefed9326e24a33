#nullable enable
using System;
using Newtonsoft.Json;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;


// This file contains a Reference type and Reference-converter type definition for class SdcDerivedFromGroup
// The definitions here are used in place of common "Guid" aliases,
// to simplify read/write of SDC JSON (serialization and deserialization),
// to improve type safety of generated code,
// and to assist Dotnet's deserialization process.
//
// The Reference type, and by extension its converter, also reduce
// "human cognitive load" when compared to other approaches.
// The coder sees, for example, "SdcInlineReference" as a strongly
// typed value reference, rather than something more abstract in C#
// like "Guid" alias, which could be very misleading.

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0 
{
  /// <summary>
  /// Reference value reserved to map a 'SdcDerivedFromGroup' to its value type,
  /// the 'SdcDerivedFromGroup' SDC type,
  /// and to support serialization and deserialization of SDC JSON.
  /// </summary>
  [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcDerivedFromGroup__Ref>))]
  [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
  public readonly partial struct SdcDerivedFromGroup__Ref : ISdc__Ref
  {
    /// <summary>
    /// Prefix written before the GUID, giving "DERIVEDFROMGROUP:" followed by the GUID text.
    /// </summary>
    public const string Knuckle = "DERIVEDFROMGROUP";

    #region Constructors
    public SdcDerivedFromGroup__Ref(string value)
    {
      // Values that already contain a colon are not re-prefixed, so converting from the abstract
      // reference keeps the abstract prefix.
      if (value.Contains(":"))
        AsString = value;
      else
        // NOTE: This casing convention with ":" is REQUIRED, else reference-value deserilaization will not work.
        AsString = $"{Knuckle}:{value}";
    }

    public SdcDerivedFromGroup__Ref(Guid source) 
    { 
      AsString = $"{Knuckle}:{source.ToString()}";       
    }

    /// <summary>
    /// The parameterless constructor always draws a new GUID, never Empty.
    /// </summary>
    public SdcDerivedFromGroup__Ref() : this(Guid.NewGuid()) { }
    #endregion


    #region Interface and base-type override implementations
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid { get { return Guid.Parse(GuidString); } }
    /// <summary>
    /// Splits on colons and keeps the last piece, so a value with no colon is used whole as the
    /// GUID text.
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString() {return AsString; }
    
    /// <summary>
    /// Prefix is ignored: group and abstract references that share a GUID compare equal after
    /// conversion.
    /// </summary>
    public static bool operator ==(SdcDerivedFromGroup__Ref lhs, SdcDerivedFromGroup__Ref rhs)	{
      return lhs.GuidString == rhs.GuidString;
    }
    public static bool operator !=(SdcDerivedFromGroup__Ref lhs, SdcDerivedFromGroup__Ref rhs)	{
      return lhs.GuidString != rhs.GuidString;
    }
    public bool Equals(SdcDerivedFromGroup__Ref other) {return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) {
      if(obj is SdcDerivedFromGroup__Ref r)
        return Equals(r);
      else
        return false;
    }
    /// <summary>
    /// Hash is based on the GUID text alone, in line with equality.
    /// </summary>
    public override int GetHashCode() {return GuidString.GetHashCode(); }
    #endregion

    
    #region Custom conversion operators
    /// <summary>
    /// Explicit narrowing; nothing checks that the abstract reference really names a group.
    /// </summary>
    public static explicit operator SdcDerivedFromGroup__Ref(SdcDerivedFromAbstract__Ref source) {
      return new SdcDerivedFromGroup__Ref(source.AsString);
    }
    /// <summary>
    /// Implicit widening to the abstract link reference; the string is copied unchanged.
    /// </summary>
    public static implicit operator SdcDerivedFromAbstract__Ref(SdcDerivedFromGroup__Ref source) {
      return new SdcDerivedFromAbstract__Ref(source.AsString);
    }
    #endregion


    #region Custom conversion operators
    public static explicit operator SdcDerivedFromGroup__Ref(Sdc__Ref source) {
      return new SdcDerivedFromGroup__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcDerivedFromGroup__Ref source) {
      return new Sdc__Ref(source.AsString);
    }
    #endregion


    #region Static members
    /// <summary>
    /// All-zero GUID; mutable static.
    /// </summary>
    public static SdcDerivedFromGroup__Ref Empty = new SdcDerivedFromGroup__Ref(Guid.Empty);
    public readonly static Type TypeReferredTo = typeof(SdcDerivedFromGroup);
    #endregion

  }
}
