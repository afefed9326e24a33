#nullable enable
using System;
using Newtonsoft.Json;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;


// This file contains a Reference type and Reference-converter type definition for class SdcComponent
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
  /// Reference value reserved to map a 'SdcComponent' to its value type,
  /// the 'SdcComponent' SDC type,
  /// and to support serialization and deserialization of SDC JSON.
  /// </summary>
  [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcComponent__Ref>))]
  [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
  public readonly partial struct SdcComponent__Ref : ISdc__Ref
  {
    /// <summary>
    /// Prefix written before the GUID, giving for example "COMPONENT:" followed by the GUID text.
    /// </summary>
    public const string Knuckle = "COMPONENT";

    #region Constructors
    public SdcComponent__Ref(string value)
    {
      // Strings that already contain a colon are stored as is, so a prefix from another reference
      // kind survives.
      if (value.Contains(":"))
        AsString = value;
      else
        // NOTE: This casing convention with ":" is REQUIRED, else reference-value deserilaization will not work.
        AsString = $"{Knuckle}:{value}";
    }

    public SdcComponent__Ref(Guid source) 
    { 
      AsString = $"{Knuckle}:{source.ToString()}";       
    }

    /// <summary>
    /// A parameterless instance always gets a new GUID; default(SdcComponent__Ref) instead has a
    /// null AsString and throws on GuidString.
    /// </summary>
    public SdcComponent__Ref() : this(Guid.NewGuid()) { }
    #endregion


    #region Interface and base-type override implementations
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid { get { return Guid.Parse(GuidString); } }
    /// <summary>
    /// Text after the last colon, so "COMPONENT:abc" yields "abc" and a colon-free value is
    /// returned whole.
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString() {return AsString; }
    
    /// <summary>
    /// Equality looks only at GUID text, so a component and a connector reference to the same GUID
    /// compare equal once converted.
    /// </summary>
    public static bool operator ==(SdcComponent__Ref lhs, SdcComponent__Ref rhs)	{
      return lhs.GuidString == rhs.GuidString;
    }
    public static bool operator !=(SdcComponent__Ref lhs, SdcComponent__Ref rhs)	{
      return lhs.GuidString != rhs.GuidString;
    }
    public bool Equals(SdcComponent__Ref other) {return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) {
      if(obj is SdcComponent__Ref r)
        return Equals(r);
      else
        return false;
    }
    /// <summary>
    /// Hash matches equality by using the same GUID text.
    /// </summary>
    public override int GetHashCode() {return GuidString.GetHashCode(); }
    #endregion

    
    #region Custom conversion operators
    public static explicit operator SdcComponent__Ref(Sdc__Ref source) {
      return new SdcComponent__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcComponent__Ref source) {
      return new Sdc__Ref(source.AsString);
    }
    #endregion


    #region Static members
    /// <summary>
    /// Holds the all-zero GUID; it is a mutable static field.
    /// </summary>
    public static SdcComponent__Ref Empty = new SdcComponent__Ref(Guid.Empty);
    /// <summary>
    /// Points at the interface, since any ISdcComponent implementation can be the target.
    /// </summary>
    public readonly static Type TypeReferredTo = typeof(ISdcComponent);
    #endregion

  }
}
