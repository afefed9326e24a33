/*
 * Refers to a well-known position by a string "WELLKNOWNPOSITION:" plus an id. Besides the generic
 * Sdc__Ref, it converts implicitly up to the business-entity and abstract business-entity refs and
 * explicitly back down from them, each time by handing over AsString. Equality and hashing use
 * only the segment after the last colon.
 */
#pragma warning disable CS8602 // Dereference of a possibly null reference.
#pragma warning disable CS8603 // Possible null return if it is not a reference type.
#pragma warning disable CS8600 // Converting null literal or possible null value to non-nullable type.
#pragma warning disable CS8604 // Possible null reference argument for parameter 'path'.

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

/// <summary>
/// Registers the shared reference converters for TypeDescriptor and Newtonsoft handling of this
/// struct.
/// </summary>
[System.ComponentModel.TypeConverterAttribute(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcWellKnownPosition__Ref>))]
[Newtonsoft.Json.JsonConverterAttribute(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
public readonly struct SdcWellKnownPosition__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// The prefix added by the GUID constructor, and by the string constructor when the value lacks
    /// a colon.
    /// </summary>
    public const string Knuckle = "WELLKNOWNPOSITION";

    public static SdcWellKnownPosition__Ref Empty = new SdcWellKnownPosition__Ref(Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcWellKnownPosition);

    /// <summary>
    /// A business-entity ref string with a colon passes through unchanged, so the result may still
    /// carry that ref's prefix. Without a colon, it gains WELLKNOWNPOSITION.
    /// </summary>
    public static explicit operator SdcWellKnownPosition__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source)         => new SdcWellKnownPosition__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcWellKnownPosition__Ref source)         => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);

    /// <summary>
    /// The abstract business-entity ref follows the same rule: explicit down-conversion through the
    /// string constructor, implicit up-conversion of the full AsString.
    /// </summary>
    public static explicit operator SdcWellKnownPosition__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source)         => new SdcWellKnownPosition__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcWellKnownPosition__Ref source)         => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);

    /// <summary>
    /// The generic ref uses the same pattern: down explicitly via the string constructor, up
    /// implicitly via Sdc__Ref's own constructor.
    /// </summary>
    public static explicit operator SdcWellKnownPosition__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)         => new SdcWellKnownPosition__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcWellKnownPosition__Ref source)         => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// "p" becomes "WELLKNOWNPOSITION:p", while "ENTITY:p" is stored as given. A null value throws
    /// at Contains.
    /// </summary>
    public SdcWellKnownPosition__Ref(string value)
    {
        if (value.Contains(":"))
            AsString = value;
        else
            AsString = $"{SdcWellKnownPosition__Ref.Knuckle}:{value}";
    }
    public SdcWellKnownPosition__Ref(Guid source)                        => AsString = $"{SdcWellKnownPosition__Ref.Knuckle}:{source.ToString()}";
    /// <summary>
    /// Generates a random GUID for each new ref, while default(SdcWellKnownPosition__Ref) yields
    /// one with a null AsString.
    /// </summary>
    public SdcWellKnownPosition__Ref()                                   : this(Guid.NewGuid()) {}
    public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnoreAttribute]
    public Guid AsGuid                  => Guid.Parse(this.GuidString);
    /// <summary>
    /// The last piece after splitting on colons. AsGuid parses it and throws on a non-GUID.
    /// </summary>
    public string GuidString            => AsString.Split(':').Last();

    public override string ToString()   => AsString;

    /// <summary>
    /// Refs are equal when their GuidStrings match, even if the prefixes differ, for instance after
    /// a down-conversion that kept another prefix.
    /// </summary>
    public static bool operator ==(SdcWellKnownPosition__Ref lhs, SdcWellKnownPosition__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcWellKnownPosition__Ref lhs, SdcWellKnownPosition__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcWellKnownPosition__Ref other)                  => this.GuidString == other.GuidString;
    public override bool Equals(object? obj)                             => (obj is SdcWellKnownPosition__Ref t) ? this.Equals(t) : false;
    public override int GetHashCode()                                    => (GuidString).GetHashCode();
}
