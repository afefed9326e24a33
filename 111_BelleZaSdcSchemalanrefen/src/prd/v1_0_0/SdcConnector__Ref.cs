#nullable enable
using System;
using Newtonsoft.Json;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;


// This file contains a Reference type and Reference-converter type definition for class SdcConnector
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
  /// Reference value reserved to map a 'SdcConnector' to its value type,
  /// the 'SdcConnector' SDC type,
  /// and to support serialization and deserialization of SDC JSON.
  /// </summary>
  [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcConnector__Ref>))]
  [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
  public readonly partial struct SdcConnector__Ref : ISdc__Ref
  {
    /// <summary>
    /// Prefix written before the GUID, giving "CONNECTOR:" followed by the GUID text.
    /// </summary>
    public const string Knuckle = "CONNECTOR";

    #region Constructors
    public SdcConnector__Ref(string value)
    {
      // Input with any colon is taken whole, so converting from a component reference keeps
      // "COMPONENT:" as the prefix.
      if (value.Contains(":"))
        AsString = value;
      else
        // NOTE: This casing convention with ":" is REQUIRED, else reference-value deserilaization will not work.
        AsString = $"{Knuckle}:{value}";
    }

    public SdcConnector__Ref(Guid source) 
    { 
      AsString = $"{Knuckle}:{source.ToString()}";       
    }

    /// <summary>
    /// Parameterless construction always creates a new random GUID.
    /// </summary>
    public SdcConnector__Ref() : this(Guid.NewGuid()) { }
    #endregion


    #region Interface and base-type override implementations
    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid { get { return Guid.Parse(GuidString); } }
    /// <summary>
    /// Only the segment after the last colon counts for equality and hashing.
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString() {return AsString; }
    
    /// <summary>
    /// Ignores the prefix, so a connector built from a component reference equals the original
    /// GUID's connector.
    /// </summary>
    public static bool operator ==(SdcConnector__Ref lhs, SdcConnector__Ref rhs)	{
      return lhs.GuidString == rhs.GuidString;
    }
    public static bool operator !=(SdcConnector__Ref lhs, SdcConnector__Ref rhs)	{
      return lhs.GuidString != rhs.GuidString;
    }
    public bool Equals(SdcConnector__Ref other) {return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) {
      if(obj is SdcConnector__Ref r)
        return Equals(r);
      else
        return false;
    }
    public override int GetHashCode() {return GuidString.GetHashCode(); }
    #endregion

    
    #region Custom conversion operators
    /// <summary>
    /// Explicit because not every component is a connector; the string is not checked, so any
    /// component reference converts.
    /// </summary>
    public static explicit operator SdcConnector__Ref(SdcComponent__Ref source) {
      return new SdcConnector__Ref(source.AsString);
    }
    /// <summary>
    /// Implicit because a connector is a component; the string is copied unchanged.
    /// </summary>
    public static implicit operator SdcComponent__Ref(SdcConnector__Ref source) {
      return new SdcComponent__Ref(source.AsString);
    }
    #endregion


    #region Custom conversion operators
    /// <summary>
    /// Same pass-through as above: the prefix is not rewritten and nothing is validated.
    /// </summary>
    public static explicit operator SdcConnector__Ref(SdcHasPorts__Ref source) {
      return new SdcConnector__Ref(source.AsString);
    }
    public static implicit operator SdcHasPorts__Ref(SdcConnector__Ref source) {
      return new SdcHasPorts__Ref(source.AsString);
    }
    #endregion


    #region Custom conversion operators
    public static explicit operator SdcConnector__Ref(Sdc__Ref source) {
      return new SdcConnector__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcConnector__Ref source) {
      return new Sdc__Ref(source.AsString);
    }
    #endregion


    #region Static members
    /// <summary>
    /// All-zero GUID; assignable by any caller since it is not readonly.
    /// </summary>
    public static SdcConnector__Ref Empty = new SdcConnector__Ref(Guid.Empty);
    public readonly static Type TypeReferredTo = typeof(SdcConnector);
    #endregion

  }
}
