using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;
// Make sure we reference our Schema superclasses that we require to function (when they're not already implied)
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0 {


/// <summary>
/// Typed reference to a Monte Carlo sample spec, stored as "KNUCKLE:id"; identity is only the part
/// after the last colon.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMonteCarloSampleSpec__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcMonteCarloSampleSpec__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
    #region Conversion Operators
    // We can convert from lanrefen.parm.1.0.0 and above
    public static explicit operator SdcMonteCarloSampleSpec__Ref(SdcSampleSpec__Ref source) { return new SdcMonteCarloSampleSpec__Ref(source.AsString); }
    /// <summary>
    /// Widening to a parent reference keeps the whole string, prefix included, so the parent's
    /// constructor sees a colon and stores it unchanged.
    /// </summary>
    public static implicit operator SdcSampleSpec__Ref(SdcMonteCarloSampleSpec__Ref source) { return new SdcSampleSpec__Ref(source.AsString); }
    public static explicit operator SdcMonteCarloSampleSpec__Ref(SdcHasParameterSelector__Ref source) { return new SdcMonteCarloSampleSpec__Ref(source.AsString); }
    public static implicit operator SdcHasParameterSelector__Ref(SdcMonteCarloSampleSpec__Ref source) { return new SdcHasParameterSelector__Ref(source.AsString); }
    public static explicit operator SdcMonteCarloSampleSpec__Ref(SdcHasExtraParameters__Ref source) { return new SdcMonteCarloSampleSpec__Ref(source.AsString); }
    public static implicit operator SdcHasExtraParameters__Ref(SdcMonteCarloSampleSpec__Ref source) { return new SdcHasExtraParameters__Ref(source.AsString); }
    // We can convert from lanrefen.prd.1.0.0 and above
    public static explicit operator SdcMonteCarloSampleSpec__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) { return new SdcMonteCarloSampleSpec__Ref(source.AsString); }
    public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcMonteCarloSampleSpec__Ref source) { return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString); }
    // We can convert from lanrefen.1.0.0 and above
    public static explicit operator SdcMonteCarloSampleSpec__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcMonteCarloSampleSpec__Ref(source.AsString); }
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcMonteCarloSampleSpec__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }
    #endregion
    /// <summary>
    /// Built from the all-zero Guid so it always compares equal to any other reference whose last
    /// segment is that Guid, whatever its prefix.
    /// </summary>
    public static SdcMonteCarloSampleSpec__Ref Empty = new SdcMonteCarloSampleSpec__Ref(Guid.Empty);

    public const string Knuckle = "MONTECARLOSAMPLESPEC";
    public static readonly Type TypeReferredTo = typeof(ISdcMonteCarloSampleSpec);

    // Note: We require this so the struct starts off with AsString instantiated
    public SdcMonteCarloSampleSpec__Ref(string value) {
        // Any colon counts as already prefixed, so a value like "OTHER:x" is kept as is and its
        // foreign prefix survives.
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = Knuckle + ":" + value;
        }
    }

    /// <summary>
    /// Guid.ToString() gives the "D" format, for example
    /// "MONTECARLOSAMPLESPEC:00000000-0000-0000-0000-000000000000" for Guid.Empty.
    /// </summary>
    public SdcMonteCarloSampleSpec__Ref(Guid source) {
        AsString = Knuckle + ":" + source.ToString();
    }

    // Ensure we don't get empty strings when we're instantiating (when we use the default ctor)
    public SdcMonteCarloSampleSpec__Ref() : this(Guid.NewGuid()) {}

    // If converting from string or using the built-in JSON converter, AsString will be defined
    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid {
        get {
            // Throws FormatException when the last segment is not a Guid, because the string
            // constructor accepts any text.
            return Guid.Parse(GuidString);
        }
    }

    public string GuidString {
        get {
            // Takes the last colon segment, so "A:B:c" yields "c", and a value with no colon
            // (default struct aside) yields the whole string.
            return AsString.Split(':').Last();
        }
    }

    public override string ToString() { return AsString; }

    // Equalities / operators for ==
    public static bool operator==(SdcMonteCarloSampleSpec__Ref lhs, SdcMonteCarloSampleSpec__Ref rhs)  { return lhs.GuidString == rhs.GuidString; }
    /// <summary>
    /// Equality ignores the prefix, so references of different knuckles with the same id are equal;
    /// on a default struct AsString is null and this throws.
    /// </summary>
    public static bool operator!=(SdcMonteCarloSampleSpec__Ref lhs, SdcMonteCarloSampleSpec__Ref rhs)  { return lhs.GuidString != rhs.GuidString; }
    public bool Equals(SdcMonteCarloSampleSpec__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcMonteCarloSampleSpec__Ref other ? Equals(other) : false;
    /// <summary>
    /// Hashes the same segment that equality compares, which keeps hash and equality consistent.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();
}
}
