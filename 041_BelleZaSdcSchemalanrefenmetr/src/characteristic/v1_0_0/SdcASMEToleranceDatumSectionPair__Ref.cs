/*
 * References a tolerance/datum section pair by text of the form
 * "ASMETOLERANCEDATUMSECTIONPAIR:guid". It converts implicitly to the generic Sdc__Ref and
 * explicitly back from it, passing AsString through each time. The string constructor adds the
 * prefix only when the input has no colon. Equality and hashing compare only what follows the last
 * colon.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEToleranceDatumSectionPair__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMEToleranceDatumSectionPair__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
        public const string Knuckle = "ASMETOLERANCEDATUMSECTIONPAIR";

    public static SdcASMEToleranceDatumSectionPair__Ref Empty = new SdcASMEToleranceDatumSectionPair__Ref(System.Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcASMEToleranceDatumSectionPair);
    /// <summary>
    /// The generic source's text is kept as given, because it already contains a colon.
    /// </summary>
    public static explicit operator SdcASMEToleranceDatumSectionPair__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
    {
        return new SdcASMEToleranceDatumSectionPair__Ref(source.AsString);
    }

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcASMEToleranceDatumSectionPair__Ref source)
    {
        return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    }

    /// <summary>
    /// "1234" becomes "ASMETOLERANCEDATUMSECTIONPAIR:1234". "X:1234" is stored unchanged.
    /// </summary>
    public SdcASMEToleranceDatumSectionPair__Ref (string value)
    {
        if (value.Contains(":")) { AsString = value; return; }
        AsString = "ASMETOLERANCEDATUMSECTIONPAIR:" + value;
    }

    public SdcASMEToleranceDatumSectionPair__Ref(System.Guid source) {
        AsString = "ASMETOLERANCEDATUMSECTIONPAIR:" + source.ToString();
    }

    /// <summary>
    /// Each parameterless new() creates a new random GUID. default(...) does not run it, and
    /// AsString stays unset.
    /// </summary>
    public SdcASMEToleranceDatumSectionPair__Ref () : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid
    {
        get
        {
            // Guid.Parse throws FormatException when the text after the last colon is not a GUID.
            return Guid.Parse(GuidString);
        }
    }
    
        public string GuidString
    {
        get { 
            // For "ASMETOLERANCEDATUMSECTIONPAIR:1234", the result is "1234".
            return AsString.Split(':').Last();
        }
    }

    public override String ToString()
    {
        return AsString;
    }

    /// <summary>
    /// Equality ignores the prefix and matches on the tail only.
    /// </summary>
    public static bool operator ==(SdcASMEToleranceDatumSectionPair__Ref lhs, SdcASMEToleranceDatumSectionPair__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcASMEToleranceDatumSectionPair__Ref lhs, SdcASMEToleranceDatumSectionPair__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcASMEToleranceDatumSectionPair__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
 // Returns false for null and for any other type, including a boxed generic reference.
 if (obj is SdcASMEToleranceDatumSectionPair__Ref) return Equals((SdcASMEToleranceDatumSectionPair__Ref)obj);
        return false;
    }

    public override int GetHashCode()
    {
        // Hashes the text after the last colon only, like equality.
        return GuidString.GetHashCode();
    }

}
