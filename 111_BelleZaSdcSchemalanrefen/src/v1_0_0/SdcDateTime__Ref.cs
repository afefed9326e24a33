/*
 * Points at a DateTime object through a string such as "DATETIME:" followed by an id. The string
 * is built from a GUID, from a caller's string, or from a fresh random GUID. Only the segment
 * after the last colon counts for equality, hashing and GUID parsing.
 */
#pragma warning disable CS8602 // Dereference of a possibly null reference.
#pragma warning disable CS8603 // Possible null return if it is not a reference type.
#pragma warning disable CS8600 // Converting null literal or possible null value to non-nullable type.
#pragma warning disable CS8604 // Possible null reference argument for parameter 'path'.

namespace BelleZa.SdcSchema.lanrefen.v1_0_0;

[System.ComponentModel.TypeConverterAttribute(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcDateTime__Ref>))]
[Newtonsoft.Json.JsonConverterAttribute(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
public readonly struct SdcDateTime__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "DATETIME";

    /// <summary>
    /// A ref whose id is Guid.Empty, shared through a static field.
    /// </summary>
    public static SdcDateTime__Ref Empty = new SdcDateTime__Ref(Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcDateTime);

    /// <summary>
    /// Goes back through the string constructor, so a source string without a colon picks up the
    /// DATETIME prefix and one with a colon is kept whole.
    /// </summary>
    public static explicit operator SdcDateTime__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)         => new SdcDateTime__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcDateTime__Ref source)         => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// Only the presence of a colon is checked, not the prefix text. So "x" becomes "DATETIME:x",
    /// while "CATALOG:x" is stored as it is. Passing null throws from Contains.
    /// </summary>
    public SdcDateTime__Ref(string value)
    {
        if (value.Contains(":"))
            AsString = value;
        else
            AsString = $"{SdcDateTime__Ref.Knuckle}:{value}";
    }
    public SdcDateTime__Ref(Guid source)                        => AsString = $"{SdcDateTime__Ref.Knuckle}:{source.ToString()}";
    public SdcDateTime__Ref()                                   : this(Guid.NewGuid()) {}
    public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnoreAttribute]
    public Guid AsGuid                  => Guid.Parse(this.GuidString);
    /// <summary>
    /// For "DATETIME:x" this yields "x". A string with several colons yields its last piece, which
    /// AsGuid must then be able to parse.
    /// </summary>
    public string GuidString            => AsString.Split(':').Last();

    public override string ToString()   => AsString;

    public static bool operator ==(SdcDateTime__Ref lhs, SdcDateTime__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcDateTime__Ref lhs, SdcDateTime__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcDateTime__Ref other)                  => this.GuidString == other.GuidString;
    public override bool Equals(object? obj)                             => (obj is SdcDateTime__Ref t) ? this.Equals(t) : false;
    /// <summary>
    /// Hashes the same text that equality compares, so equal refs hash alike even when their
    /// prefixes differ.
    /// </summary>
    public override int GetHashCode()                                    => (GuidString).GetHashCode();
}
