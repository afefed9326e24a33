#nullable enable
using System;
using Newtonsoft.Json;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;


// This file contains a Reference type and Reference-converter type definition for class SdcDerivedFrom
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
  /// Reference value reserved to map a 'SdcDerivedFrom' to its value type,
  /// the 'SdcDerivedFrom' SDC type,
  /// and to support serialization and deserialization of SDC JSON.
  /// </summary>
  [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcDerivedFrom__Ref>))]
  [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
  public readonly partial struct SdcDerivedFrom__Ref : ISdc__Ref
  {
    /// <summary>
    /// Prefix written before the GUID, giving "DERIVEDFROM:" followed by the GUID text.
    /// </summary>
    public const string Knuckle = "DERIVEDFROM";

    #region Constructors
    public SdcDerivedFrom__Ref(string value)
    {
      // Only colon-free input is prefixed; anything else is stored verbatim.
      if (value.Contains(":"))
        AsString = value;
      else
        // NOTE: This casing convention with ":" is REQUIRED, else reference-value deserilaization will not work.
        AsString = $"{Knuckle}:{value}";
    }

    public SdcDerivedFrom__Ref(Guid source) 
    { 
      AsString = $"{Knuckle}:{source.ToString()}";       
    }

    /// <summary>
    /// A new random GUID is created each time; default(SdcDerivedFrom__Ref) instead carries a null
    /// string.
    /// </summary>
    public SdcDerivedFrom__Ref() : this(Guid.NewGuid()) { }
    #endregion


    #region Interface and base-type override implementations
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid { get { return Guid.Parse(GuidString); } }
    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString() {return AsString; }
    
    /// <summary>
    /// GUID text alone decides equality, and case matters.
    /// </summary>
    public static bool operator ==(SdcDerivedFrom__Ref lhs, SdcDerivedFrom__Ref rhs)	{
      return lhs.GuidString == rhs.GuidString;
    }
    public static bool operator !=(SdcDerivedFrom__Ref lhs, SdcDerivedFrom__Ref rhs)	{
      return lhs.GuidString != rhs.GuidString;
    }
    public bool Equals(SdcDerivedFrom__Ref other) {return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) {
      if(obj is SdcDerivedFrom__Ref r)
        return Equals(r);
      else
        return false;
    }
    /// <summary>
    /// Keeps hashing consistent with the GUID-only equality above.
    /// </summary>
    public override int GetHashCode() {return GuidString.GetHashCode(); }
    #endregion

    
    #region Custom conversion operators
    /// <summary>
    /// The narrowing is unchecked; the source string, prefix included, is kept.
    /// </summary>
    public static explicit operator SdcDerivedFrom__Ref(SdcDerivedFromAbstract__Ref source) {
      return new SdcDerivedFrom__Ref(source.AsString);
    }
    /// <summary>
    /// Widens to the abstract link reference without rewriting the prefix.
    /// </summary>
    public static implicit operator SdcDerivedFromAbstract__Ref(SdcDerivedFrom__Ref source) {
      return new SdcDerivedFromAbstract__Ref(source.AsString);
    }
    #endregion


    #region Custom conversion operators
    public static explicit operator SdcDerivedFrom__Ref(Sdc__Ref source) {
      return new SdcDerivedFrom__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcDerivedFrom__Ref source) {
      return new Sdc__Ref(source.AsString);
    }
    #endregion


    #region Static members
    /// <summary>
    /// All-zero GUID; any code can reassign this field.
    /// </summary>
    public static SdcDerivedFrom__Ref Empty = new SdcDerivedFrom__Ref(Guid.Empty);
    public readonly static Type TypeReferredTo = typeof(SdcDerivedFrom);
    #endregion

  }
}
