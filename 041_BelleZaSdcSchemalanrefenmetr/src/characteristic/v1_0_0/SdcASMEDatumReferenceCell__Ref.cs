/*
 * Wraps a text identifier that refers to a datum reference cell, with the form "PREFIX:guid". The
 * string constructor adds the type's prefix only when the input has no colon. Conversions to and
 * from the generic Sdc__Ref pass AsString through unchanged. Equality and hashing look only at the
 * text after the last colon, so references whose tails match compare equal even if their prefixes
 * differ.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEDatumReferenceCell__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMEDatumReferenceCell__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
        /// <summary>
        /// This is the same prefix that both constructors write before the colon.
        /// </summary>
        public const string Knuckle = "ASMEDATUMREFERENCECELL";

    public static SdcASMEDatumReferenceCell__Ref Empty = new SdcASMEDatumReferenceCell__Ref(System.Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcASMEDatumReferenceCell);
    /// <summary>
    /// The source text already holds a colon, so the string constructor keeps it as it is, prefix
    /// included.
    /// </summary>
    public static explicit operator SdcASMEDatumReferenceCell__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
    {
        return new SdcASMEDatumReferenceCell__Ref(source.AsString);
    }

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcASMEDatumReferenceCell__Ref source)
    {
        return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    }

    /// <summary>
    /// Input "abc" becomes "ASMEDATUMREFERENCECELL:abc". Input "X:abc" is stored unchanged, because
    /// the colon check skips the prefixing.
    /// </summary>
    public SdcASMEDatumReferenceCell__Ref (string value)
    {
        if (value.Contains(":")) { AsString = value; return; }
        AsString = "ASMEDATUMREFERENCECELL:" + value;
    }

    public SdcASMEDatumReferenceCell__Ref(System.Guid source) {
        AsString = "ASMEDATUMREFERENCECELL:" + source.ToString();
    }

    /// <summary>
    /// Each call to new with no arguments creates a new random GUID. default(...) and zeroed array
    /// slots skip this constructor.
    /// </summary>
    public SdcASMEDatumReferenceCell__Ref () : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid
    {
        get
        {
            // Guid.Parse throws FormatException when the tail is not a valid GUID. A tail such as
            // "abc" from the string constructor fails here.
            return Guid.Parse(GuidString);
        }
    }
    
        public string GuidString
    {
        get { 
            // For "ASMEDATUMREFERENCECELL:1234", Split(':') gives
            // ["ASMEDATUMREFERENCECELL","1234"], and Last returns "1234". Text with no colon is
            // returned whole.
            return AsString.Split(':').Last();
        }
    }

    public override String ToString()
    {
        return AsString;
    }

    /// <summary>
    /// Only the tails are compared. "A:1234" and "B:1234" are therefore equal.
    /// </summary>
    public static bool operator ==(SdcASMEDatumReferenceCell__Ref lhs, SdcASMEDatumReferenceCell__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcASMEDatumReferenceCell__Ref lhs, SdcASMEDatumReferenceCell__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcASMEDatumReferenceCell__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
 // Any object that is not this struct type returns false, including a boxed Sdc__Ref with the same
 // text.
 if (obj is SdcASMEDatumReferenceCell__Ref) return Equals((SdcASMEDatumReferenceCell__Ref)obj);
        return false;
    }

    public override int GetHashCode()
    {
        // Hashes the text after the last colon only, like equality.
        return GuidString.GetHashCode();
    }

}
