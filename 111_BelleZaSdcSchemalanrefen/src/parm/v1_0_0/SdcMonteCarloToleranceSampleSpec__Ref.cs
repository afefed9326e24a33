/*
 * A small value type that refers to a Monte Carlo tolerance sample spec by a string of the form
 * PREFIX:id. Construction puts the Knuckle prefix in front of bare ids, conversion operators move
 * the same string to and from other reference types, and equality and hashing look only at the
 * part after the last colon.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;
// Make sure we reference our Schema superclasses that we require to function (when they're not already implied)
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0 {


[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMonteCarloToleranceSampleSpec__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcMonteCarloToleranceSampleSpec__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
    #region Conversion Operators
    // We can convert from lanrefen.parm.1.0.0 and above
    public static explicit operator SdcMonteCarloToleranceSampleSpec__Ref(SdcMonteCarloSampleSpec__Ref source) { return new SdcMonteCarloToleranceSampleSpec__Ref(source.AsString); }
    /// <summary>
    /// Widening to a more general reference is implicit and narrowing from one is explicit; both
    /// pass AsString to the target constructor, so a string that already holds a colon keeps its
    /// original prefix rather than taking the target's.
    /// </summary>
    public static implicit operator SdcMonteCarloSampleSpec__Ref(SdcMonteCarloToleranceSampleSpec__Ref source) { return new SdcMonteCarloSampleSpec__Ref(source.AsString); }
    public static explicit operator SdcMonteCarloToleranceSampleSpec__Ref(SdcSampleSpec__Ref source) { return new SdcMonteCarloToleranceSampleSpec__Ref(source.AsString); }
    public static implicit operator SdcSampleSpec__Ref(SdcMonteCarloToleranceSampleSpec__Ref source) { return new SdcSampleSpec__Ref(source.AsString); }
    public static explicit operator SdcMonteCarloToleranceSampleSpec__Ref(SdcHasParameterSelector__Ref source) { return new SdcMonteCarloToleranceSampleSpec__Ref(source.AsString); }
    public static implicit operator SdcHasParameterSelector__Ref(SdcMonteCarloToleranceSampleSpec__Ref source) { return new SdcHasParameterSelector__Ref(source.AsString); }
    public static explicit operator SdcMonteCarloToleranceSampleSpec__Ref(SdcHasExtraParameters__Ref source) { return new SdcMonteCarloToleranceSampleSpec__Ref(source.AsString); }
    public static implicit operator SdcHasExtraParameters__Ref(SdcMonteCarloToleranceSampleSpec__Ref source) { return new SdcHasExtraParameters__Ref(source.AsString); }
    // We can convert from lanrefen.prd.1.0.0 and above
    public static explicit operator SdcMonteCarloToleranceSampleSpec__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) { return new SdcMonteCarloToleranceSampleSpec__Ref(source.AsString); }
    public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcMonteCarloToleranceSampleSpec__Ref source) { return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString); }
    // We can convert from lanrefen.1.0.0 and above
    public static explicit operator SdcMonteCarloToleranceSampleSpec__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcMonteCarloToleranceSampleSpec__Ref(source.AsString); }
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcMonteCarloToleranceSampleSpec__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }
    #endregion
    public static SdcMonteCarloToleranceSampleSpec__Ref Empty = new SdcMonteCarloToleranceSampleSpec__Ref(Guid.Empty);

    public const string Knuckle = "MONTECARLOTOLERANCESAMPLESPEC";
    public static readonly Type TypeReferredTo = typeof(SdcMonteCarloToleranceSampleSpec);

    // Note: We require this so the struct starts off with AsString instantiated
    public SdcMonteCarloToleranceSampleSpec__Ref(string value) {
        // A value with any colon is stored as given: "abc" becomes
        // "MONTECARLOTOLERANCESAMPLESPEC:abc" while "OTHER:abc" stays unchanged; a null value
        // throws at Contains.
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = Knuckle + ":" + value;
        }
    }

    /// <summary>
    /// Guid.ToString gives the hyphenated 36-character form, which AsGuid can parse back.
    /// </summary>
    public SdcMonteCarloToleranceSampleSpec__Ref(Guid source) {
        AsString = Knuckle + ":" + source.ToString();
    }

    // Ensure we don't get empty strings when we're instantiating (when we use the default ctor)
    public SdcMonteCarloToleranceSampleSpec__Ref() : this(Guid.NewGuid()) {}

    // If converting from string or using the built-in JSON converter, AsString will be defined
    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid {
        get {
            // Guid.Parse throws FormatException when the id part is not a Guid, as for a reference
            // built from "abc".
            return Guid.Parse(GuidString);
        }
    }

    public string GuidString {
        get {
            // Everything after the last colon, so "A:B:c" gives "c" and a string with no colon is
            // returned whole.
            return AsString.Split(':').Last();
        }
    }

    public override string ToString() { return AsString; }

    // Equalities / operators for ==
    public static bool operator==(SdcMonteCarloToleranceSampleSpec__Ref lhs, SdcMonteCarloToleranceSampleSpec__Ref rhs)  { return lhs.GuidString == rhs.GuidString; }
    /// <summary>
    /// Only GuidString is compared, ordinally and case-sensitively, so "A:x" equals "B:x" while the
    /// same Guid written in upper and lower case is unequal.
    /// </summary>
    public static bool operator!=(SdcMonteCarloToleranceSampleSpec__Ref lhs, SdcMonteCarloToleranceSampleSpec__Ref rhs)  { return lhs.GuidString != rhs.GuidString; }
    public bool Equals(SdcMonteCarloToleranceSampleSpec__Ref other) => GuidString == other.GuidString;
    /// <summary>
    /// A boxed value of any other type, including another reference struct with the same id, is
    /// never equal.
    /// </summary>
    public override bool Equals(object? obj) => obj is SdcMonteCarloToleranceSampleSpec__Ref other ? Equals(other) : false;
    /// <summary>
    /// Hashing the same GuidString used by Equals keeps equal values in the same hash bucket.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();
}
}
