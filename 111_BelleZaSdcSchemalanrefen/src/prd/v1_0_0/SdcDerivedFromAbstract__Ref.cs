#nullable enable
using System;
using Newtonsoft.Json;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;


// This file contains a Reference type and Reference-converter type definition for class SdcDerivedFromAbstract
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
  /// Reference value reserved to map a 'SdcDerivedFromAbstract' to its value type,
  /// the 'SdcDerivedFromAbstract' SDC type,
  /// and to support serialization and deserialization of SDC JSON.
  /// </summary>
  [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcDerivedFromAbstract__Ref>))]
  [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
  public readonly partial struct SdcDerivedFromAbstract__Ref : ISdc__Ref
  {
    /// <summary>
    /// Prefix written before the GUID, giving "DERIVEDFROMABSTRACT:" followed by the GUID text.
    /// </summary>
    public const string Knuckle = "DERIVEDFROMABSTRACT";

    #region Constructors
    public SdcDerivedFromAbstract__Ref(string value)
    {
      // Strings with a colon are kept as given, so references from SdcDerivedFrom__Ref or
      // SdcDerivedFromGroup__Ref keep their own prefix.
      if (value.Contains(":"))
        AsString = value;
      else
        // NOTE: This casing convention with ":" is REQUIRED, else reference-value deserilaization will not work.
        AsString = $"{Knuckle}:{value}";
    }

    public SdcDerivedFromAbstract__Ref(Guid source) 
    { 
      AsString = $"{Knuckle}:{source.ToString()}";       
    }

    /// <summary>
    /// A parameterless instance always gets a new GUID; default(SdcDerivedFromAbstract__Ref) has a
    /// null AsString.
    /// </summary>
    public SdcDerivedFromAbstract__Ref() : this(Guid.NewGuid()) { }
    #endregion


    #region Interface and base-type override implementations
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid { get { return Guid.Parse(GuidString); } }
    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString() {return AsString; }
    
    /// <summary>
    /// Equal whenever the GUID text matches, whatever the prefix.
    /// </summary>
    public static bool operator ==(SdcDerivedFromAbstract__Ref lhs, SdcDerivedFromAbstract__Ref rhs)	{
      return lhs.GuidString == rhs.GuidString;
    }
    public static bool operator !=(SdcDerivedFromAbstract__Ref lhs, SdcDerivedFromAbstract__Ref rhs)	{
      return lhs.GuidString != rhs.GuidString;
    }
    public bool Equals(SdcDerivedFromAbstract__Ref other) {return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) {
      if(obj is SdcDerivedFromAbstract__Ref r)
        return Equals(r);
      else
        return false;
    }
    /// <summary>
    /// Uses the same GUID text as equality so the two stay consistent.
    /// </summary>
    public override int GetHashCode() {return GuidString.GetHashCode(); }
    #endregion

    
    #region Custom conversion operators
    /// <summary>
    /// The string is copied without a check, so the target type is asserted rather than proven.
    /// </summary>
    public static explicit operator SdcDerivedFromAbstract__Ref(Sdc__Ref source) {
      return new SdcDerivedFromAbstract__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcDerivedFromAbstract__Ref source) {
      return new Sdc__Ref(source.AsString);
    }
    #endregion


    #region Static members
    /// <summary>
    /// All-zero GUID, held in a writable static field.
    /// </summary>
    public static SdcDerivedFromAbstract__Ref Empty = new SdcDerivedFromAbstract__Ref(Guid.Empty);
    /// <summary>
    /// Refers to the interface, since either a single link or a group can be the target.
    /// </summary>
    public readonly static Type TypeReferredTo = typeof(ISdcDerivedFromAbstract);
    #endregion

  }
}
