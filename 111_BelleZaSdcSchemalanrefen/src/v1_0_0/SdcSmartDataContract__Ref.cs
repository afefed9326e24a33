/*
 * Names a smart data contract by a "SMARTDATACONTRACT:"-prefixed string, created from a GUID, a
 * caller's string or a new random GUID. Comparisons and hashing look only at the final
 * colon-separated segment. The generic Sdc__Ref converts to and from this struct through AsString.
 */
#pragma warning disable CS8602 // Dereference of a possibly null reference.
#pragma warning disable CS8603 // Possible null return if it is not a reference type.
#pragma warning disable CS8600 // Converting null literal or possible null value to non-nullable type.
#pragma warning disable CS8604 // Possible null reference argument for parameter 'path'.

namespace BelleZa.SdcSchema.lanrefen.v1_0_0;

/// <summary>
/// Registers the reference converters for TypeDescriptor lookups and for Newtonsoft.
/// </summary>
[System.ComponentModel.TypeConverterAttribute(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcSmartDataContract__Ref>))]
[Newtonsoft.Json.JsonConverterAttribute(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
public readonly struct SdcSmartDataContract__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "SMARTDATACONTRACT";

    /// <summary>
    /// A ref built from Guid.Empty, available without generating a new id.
    /// </summary>
    public static SdcSmartDataContract__Ref Empty = new SdcSmartDataContract__Ref(Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcSmartDataContract);

    /// <summary>
    /// The incoming string is accepted as given when it has a colon, whatever type its prefix
    /// names.
    /// </summary>
    public static explicit operator SdcSmartDataContract__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)         => new SdcSmartDataContract__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcSmartDataContract__Ref source)         => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// For example, "abc" becomes "SMARTDATACONTRACT:abc", while "X:abc" stays "X:abc".
    /// </summary>
    public SdcSmartDataContract__Ref(string value)
    {
        if (value.Contains(":"))
            AsString = value;
        else
            AsString = $"{SdcSmartDataContract__Ref.Knuckle}:{value}";
    }
    /// <summary>
    /// Guid.ToString() without a format gives the hyphenated 36-character form, which GuidString
    /// later returns for AsGuid to parse.
    /// </summary>
    public SdcSmartDataContract__Ref(Guid source)                        => AsString = $"{SdcSmartDataContract__Ref.Knuckle}:{source.ToString()}";
    public SdcSmartDataContract__Ref()                                   : this(Guid.NewGuid()) {}
    public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnoreAttribute]
    public Guid AsGuid                  => Guid.Parse(this.GuidString);
    /// <summary>
    /// Splits on every colon and keeps the last piece, so a string with no colon comes back whole.
    /// </summary>
    public string GuidString            => AsString.Split(':').Last();

    public override string ToString()   => AsString;

    /// <summary>
    /// Equal GuidStrings mean equal refs regardless of prefix, and != is the exact negation of this
    /// test.
    /// </summary>
    public static bool operator ==(SdcSmartDataContract__Ref lhs, SdcSmartDataContract__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcSmartDataContract__Ref lhs, SdcSmartDataContract__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcSmartDataContract__Ref other)                  => this.GuidString == other.GuidString;
    public override bool Equals(object? obj)                             => (obj is SdcSmartDataContract__Ref t) ? this.Equals(t) : false;
    public override int GetHashCode()                                    => (GuidString).GetHashCode();
}
