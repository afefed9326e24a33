/*
 * Refers to a catalog by a string of the form "CATALOG:" plus an id, made from a GUID or from a
 * caller's string. Equality, hashing and GUID access read only the text after the last colon, so
 * the prefix takes no part in comparisons.
 */
#pragma warning disable CS8602 // Dereference of a possibly null reference.
#pragma warning disable CS8603 // Possible null return if it is not a reference type.
#pragma warning disable CS8600 // Converting null literal or possible null value to non-nullable type.
#pragma warning disable CS8604 // Possible null reference argument for parameter 'path'.

namespace BelleZa.SdcSchema.lanrefen.v1_0_0;

/// <summary>
/// TypeDescriptor-based conversion and Newtonsoft serialization of this struct go through the two
/// named converters.
/// </summary>
[System.ComponentModel.TypeConverterAttribute(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcCatalog__Ref>))]
[Newtonsoft.Json.JsonConverterAttribute(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
public readonly struct SdcCatalog__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "CATALOG";

    public static SdcCatalog__Ref Empty = new SdcCatalog__Ref(Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcCatalog);

    public static explicit operator SdcCatalog__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)         => new SdcCatalog__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcCatalog__Ref source)         => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// A value holding any colon is stored unchanged whatever its prefix, so "DATETIME:x" stays as
    /// given. A value without a colon gets Knuckle prepended, so "x" becomes "CATALOG:x".
    /// </summary>
    public SdcCatalog__Ref(string value)
    {
        if (value.Contains(":"))
            AsString = value;
        else
            AsString = $"{SdcCatalog__Ref.Knuckle}:{value}";
    }
    public SdcCatalog__Ref(Guid source)                        => AsString = $"{SdcCatalog__Ref.Knuckle}:{source.ToString()}";
    /// <summary>
    /// Each new ref gets a random GUID, while default(SdcCatalog__Ref) skips this constructor and
    /// leaves AsString null.
    /// </summary>
    public SdcCatalog__Ref()                                   : this(Guid.NewGuid()) {}
    public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnoreAttribute]
    public Guid AsGuid                  => Guid.Parse(this.GuidString);
    /// <summary>
    /// Takes the last colon-separated segment, so "CATALOG:x" and "A:B:x" both give "x". AsGuid
    /// throws when that segment is not a GUID.
    /// </summary>
    public string GuidString            => AsString.Split(':').Last();

    public override string ToString()   => AsString;

    /// <summary>
    /// Matches on GuidString alone, so "CATALOG:x" equals "OTHER:x", and GetHashCode hashes the
    /// same text to stay consistent with this.
    /// </summary>
    public static bool operator ==(SdcCatalog__Ref lhs, SdcCatalog__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcCatalog__Ref lhs, SdcCatalog__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcCatalog__Ref other)                  => this.GuidString == other.GuidString;
    public override bool Equals(object? obj)                             => (obj is SdcCatalog__Ref t) ? this.Equals(t) : false;
    public override int GetHashCode()                                    => (GuidString).GetHashCode();
}
