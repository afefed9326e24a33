using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;
// Make sure we reference our Schema superclasses that we require to function (when they're not already implied)
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0 {


/// <summary>
/// Typed reference to a Mustache applicator, stored as "KNUCKLE:id"; identity is only the part
/// after the last colon.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMustacheApplicator__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcMustacheApplicator__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
    #region Conversion Operators
    // We can convert from lanrefen.parm.1.0.0 and above
    public static explicit operator SdcMustacheApplicator__Ref(SdcApplicator__Ref source) { return new SdcMustacheApplicator__Ref(source.AsString); }
    /// <summary>
    /// Widening keeps the full string, so the parent reference still carries the
    /// "MUSTACHEAPPLICATOR" prefix.
    /// </summary>
    public static implicit operator SdcApplicator__Ref(SdcMustacheApplicator__Ref source) { return new SdcApplicator__Ref(source.AsString); }
    // We can convert from lanrefen.prd.1.0.0 and above
    public static explicit operator SdcMustacheApplicator__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) { return new SdcMustacheApplicator__Ref(source.AsString); }
    public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcMustacheApplicator__Ref source) { return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString); }
    // We can convert from lanrefen.fs.1.0.0 and above
    public static explicit operator SdcMustacheApplicator__Ref(BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcHasFiles__Ref source) { return new SdcMustacheApplicator__Ref(source.AsString); }
    /// <summary>
    /// Also converts to and from the has-files reference, through the same string form.
    /// </summary>
    public static implicit operator BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcHasFiles__Ref(SdcMustacheApplicator__Ref source) { return new BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcHasFiles__Ref(source.AsString); }
    // We can convert from lanrefen.1.0.0 and above
    public static explicit operator SdcMustacheApplicator__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcMustacheApplicator__Ref(source.AsString); }
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcMustacheApplicator__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }
    #endregion
    /// <summary>
    /// Built from the all-zero Guid, so it equals every reference of any kind whose last segment is
    /// that Guid.
    /// </summary>
    public static SdcMustacheApplicator__Ref Empty = new SdcMustacheApplicator__Ref(Guid.Empty);

    public const string Knuckle = "MUSTACHEAPPLICATOR";
    public static readonly Type TypeReferredTo = typeof(SdcMustacheApplicator);

    // Note: We require this so the struct starts off with AsString instantiated
    public SdcMustacheApplicator__Ref(string value) {
        // Any colon counts as already prefixed, so a foreign prefix is kept as is.
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = Knuckle + ":" + value;
        }
    }

    public SdcMustacheApplicator__Ref(Guid source) {
        AsString = Knuckle + ":" + source.ToString();
    }

    // Ensure we don't get empty strings when we're instantiating (when we use the default ctor)
    public SdcMustacheApplicator__Ref() : this(Guid.NewGuid()) {}

    // If converting from string or using the built-in JSON converter, AsString will be defined
    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid {
        get {
            // Throws FormatException when the last segment is not a Guid.
            return Guid.Parse(GuidString);
        }
    }

    public string GuidString {
        get {
            // The last colon segment is used; on a default struct AsString is null and this
            // throws.
            return AsString.Split(':').Last();
        }
    }

    public override string ToString() { return AsString; }

    // Equalities / operators for ==
    public static bool operator==(SdcMustacheApplicator__Ref lhs, SdcMustacheApplicator__Ref rhs)  { return lhs.GuidString == rhs.GuidString; }
    /// <summary>
    /// Only the id segment is compared, never the prefix.
    /// </summary>
    public static bool operator!=(SdcMustacheApplicator__Ref lhs, SdcMustacheApplicator__Ref rhs)  { return lhs.GuidString != rhs.GuidString; }
    public bool Equals(SdcMustacheApplicator__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcMustacheApplicator__Ref other ? Equals(other) : false;
    /// <summary>
    /// Hash matches the compared segment, which keeps hashing and equality consistent.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();
}
}
