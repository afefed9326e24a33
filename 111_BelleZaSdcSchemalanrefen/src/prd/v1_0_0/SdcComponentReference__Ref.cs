#nullable enable
using System;
using Newtonsoft.Json;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;


// This file contains a Reference type and Reference-converter type definition for class SdcComponentReference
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
  /// Reference value reserved to map a 'SdcComponentReference' to its value type,
  /// the 'SdcComponentReference' SDC type,
  /// and to support serialization and deserialization of SDC JSON.
  /// </summary>
  [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcComponentReference__Ref>))]
  [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
  public readonly partial struct SdcComponentReference__Ref : ISdc__Ref
  {
    /// <summary>
    /// Prefix written before the GUID in every reference string, so a new reference reads
    /// "COMPONENTREFERENCE:" followed by the GUID text.
    /// </summary>
    public const string Knuckle = "COMPONENTREFERENCE";

    #region Constructors
    public SdcComponentReference__Ref(string value)
    {
      // Any value already holding a colon is kept as given, even with another type's prefix; only
      // bare values get this type's prefix.
      if (value.Contains(":"))
        AsString = value;
      else
        // NOTE: This casing convention with ":" is REQUIRED, else reference-value deserilaization will not work.
        AsString = $"{Knuckle}:{value}";
    }

    /// <summary>
    /// Guid.ToString() gives the lowercase hyphenated form, so Guid.Empty yields
    /// "COMPONENTREFERENCE:00000000-0000-0000-0000-000000000000".
    /// </summary>
    public SdcComponentReference__Ref(Guid source) 
    { 
      AsString = $"{Knuckle}:{source.ToString()}";       
    }

    /// <summary>
    /// A parameterless instance always gets a fresh random GUID, while
    /// default(SdcComponentReference__Ref) leaves AsString null.
    /// </summary>
    public SdcComponentReference__Ref() : this(Guid.NewGuid()) { }
    #endregion


    #region Interface and base-type override implementations
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid { get { return Guid.Parse(GuidString); } }
    /// <summary>
    /// Takes only the text after the last colon, so "A:B:guid" yields "guid"; a value with no colon
    /// is returned whole.
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString() {return AsString; }
    
    /// <summary>
    /// Compares GUID text only and ignores the prefix, so references carrying different prefixes
    /// but the same GUID are equal.
    /// </summary>
    public static bool operator ==(SdcComponentReference__Ref lhs, SdcComponentReference__Ref rhs)	{
      // Comparison is ordinal and case-sensitive, so upper and lower case forms of one GUID are
      // not equal.
      return lhs.GuidString == rhs.GuidString;
    }
    public static bool operator !=(SdcComponentReference__Ref lhs, SdcComponentReference__Ref rhs)	{
      return lhs.GuidString != rhs.GuidString;
    }
    public bool Equals(SdcComponentReference__Ref other) {return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) {
      if(obj is SdcComponentReference__Ref r)
        return Equals(r);
      else
        return false;
    }
    /// <summary>
    /// Hashes the same GUID text that equality compares, so equal references always hash alike.
    /// </summary>
    public override int GetHashCode() {return GuidString.GetHashCode(); }
    #endregion

    
    #region Custom conversion operators
    /// <summary>
    /// Keeps the source string, prefix included, because it already holds a colon; only the static
    /// type changes.
    /// </summary>
    public static explicit operator SdcComponentReference__Ref(SdcBusinessEntity__Ref source) {
      return new SdcComponentReference__Ref(source.AsString);
    }
    public static implicit operator SdcBusinessEntity__Ref(SdcComponentReference__Ref source) {
      return new SdcBusinessEntity__Ref(source.AsString);
    }
    public static explicit operator SdcComponentReference__Ref(SdcBusinessEntityAbstract__Ref source) {
      return new SdcComponentReference__Ref(source.AsString);
    }
    public static implicit operator SdcBusinessEntityAbstract__Ref(SdcComponentReference__Ref source) {
      return new SdcBusinessEntityAbstract__Ref(source.AsString);
    }
    #endregion


    #region Custom conversion operators
    public static explicit operator SdcComponentReference__Ref(Sdc__Ref source) {
      return new SdcComponentReference__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcComponentReference__Ref source) {
      return new Sdc__Ref(source.AsString);
    }
    #endregion


    #region Static members
    /// <summary>
    /// Static but not readonly, so any code can reassign it.
    /// </summary>
    public static SdcComponentReference__Ref Empty = new SdcComponentReference__Ref(Guid.Empty);
    public readonly static Type TypeReferredTo = typeof(SdcComponentReference);
    #endregion

  }
}
