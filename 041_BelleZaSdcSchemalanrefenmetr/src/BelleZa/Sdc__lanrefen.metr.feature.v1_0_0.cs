/*
 * Adds JSON type tags to the surface, surface line, torus and width feature classes, and defines
 * reference structs for spheres, surface lines, surfaces, tori and widths. Each reference stores
 * text of the form PREFIX:id. Constructors add the type's prefix only when the given text has no
 * colon, and the parameterless one uses a new random GUID. Equality works only on the part after
 * the last colon, so the prefix never affects matching. References widen implicitly to
 * SdcFeature__Ref and Sdc__Ref and narrow from them explicitly, passing the text along.
 */
namespace BelleZa { // NoIndent
namespace SdcSchema { // NoIndent
namespace lanrefen { // NoIndent
namespace metr.feature.v1_0_0 { // NoIndent
using Newtonsoft.Json;
[JsonObject]
public partial class SdcSurface : ISdcSurface {
    /// <summary>
    /// The tag has the form namespace:Name-version, with the bare name in the middle. SdcJsonType
    /// is an instance view of the same constant and is excluded from JSON.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.feature:Surface-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "Surface";
    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;
}

[JsonObject]
public partial class SdcSurfaceLine : ISdcSurfaceLine {
    /// <summary>
    /// The same namespace:Name-version pattern, with SurfaceLine as the bare name.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.feature:SurfaceLine-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "SurfaceLine";
    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;
}

[JsonObject]
public partial class SdcTorus : ISdcTorus {
    /// <summary>
    /// The same pattern, with Torus as the bare name.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.feature:Torus-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "Torus";
    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;
}

[JsonObject]
public partial class SdcWidth : ISdcWidth {
    /// <summary>
    /// The same pattern, with Width as the bare name.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.feature:Width-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "Width";
    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;
}
} // namespace metr.feature.v1_0_0
} // namespace lanrefen
} // namespace SdcSchema
} // namespace BelleZa

namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0 { // NoIndent
using System.ComponentModel;
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSphere__Ref>))] // NoIndent
[JsonConverter(typeof(SdcReferenceJsonConverter))] // NoIndent
public readonly partial struct SdcSphere__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
    /// <summary>
    /// Matches the text the constructors below write before the colon.
    /// </summary>
    public const string Knuckle = "SPHERE";

    /// <summary>
    /// Narrowing from a feature reference is explicit, since its text may name another kind of
    /// feature. Only AsString is passed, and text with a colon is kept whole, prefix and all.
    /// </summary>
    public static explicit operator SdcSphere__Ref(SdcFeature__Ref source) => new SdcSphere__Ref(source.AsString);
    /// <summary>
    /// Widening to the feature and generic reference types is implicit and hands over the full
    /// text.
    /// </summary>
    public static implicit operator SdcFeature__Ref(SdcSphere__Ref source) => new SdcFeature__Ref(source.AsString);
    public static explicit operator SdcSphere__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcSphere__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcSphere__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// "1234" becomes "SPHERE:1234". "TORUS:1234" is stored as given, so the stored prefix is not
    /// always SPHERE.
    /// </summary>
    public SdcSphere__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"SPHERE:{value}";
        }
    }

    /// <summary>
    /// Uses Guid's default form: 36 lower-case characters with hyphens after "SPHERE:".
    /// </summary>
    public SdcSphere__Ref(Guid source) {
        AsString = $"SPHERE:{source}";
    }

    /// <summary>
    /// Every call makes a new GUID, so two references created this way are unequal.
    /// </summary>
    public SdcSphere__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid => System.Guid.Parse(GuidString);

    /// <summary>
    /// Splits on each colon and keeps the last piece: "A:B:c" yields "c". A string without a colon
    /// comes back whole.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() => AsString;

    /// <summary>
    /// The comparison is ordinal on the trailing text. "SPHERE:x" and "SURFACE:x" are equal, but an
    /// upper-case GUID differs from its lower-case form.
    /// </summary>
    public static bool operator ==(SdcSphere__Ref lhs, SdcSphere__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcSphere__Ref lhs, SdcSphere__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcSphere__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(Object? obj)
    {
        // Boxed values of any other type, including other reference structs and null, return
        // false.
        if (obj is SdcSphere__Ref) {
            var other = (SdcSphere__Ref)obj;
            return Equals(other);
        }
        else {
            return false;
        }
    }

    /// <summary>
    /// The hash covers only the text after the last colon, as Equals does, so equal references
    /// with different prefixes hash alike.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();

    /// <summary>
    /// Built through the Guid constructor, so it equals any sphere reference whose trailing text is
    /// Guid.Empty's string form.
    /// </summary>
    public static SdcSphere__Ref Empty = new SdcSphere__Ref(Guid.Empty);

    /// <summary>
    /// Records the class this reference type is paired with.
    /// </summary>
    public static readonly System.Type TypeReferredTo = typeof(SdcSphere);
}
} // namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0 { // NoIndent
using System.ComponentModel;
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSurfaceLine__Ref>))] // NoIndent
[JsonConverter(typeof(SdcReferenceJsonConverter))] // NoIndent
public readonly partial struct SdcSurfaceLine__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
    /// <summary>
    /// The text the constructors put before the colon.
    /// </summary>
    public const string Knuckle = "SURFACELINE";

    /// <summary>
    /// Explicit because a feature reference may point to another kind of feature. The text passes
    /// through unchanged when it has a colon.
    /// </summary>
    public static explicit operator SdcSurfaceLine__Ref(SdcFeature__Ref source) => new SdcSurfaceLine__Ref(source.AsString);
    public static implicit operator SdcFeature__Ref(SdcSurfaceLine__Ref source) => new SdcFeature__Ref(source.AsString);
    public static explicit operator SdcSurfaceLine__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcSurfaceLine__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcSurfaceLine__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// "5" becomes "SURFACELINE:5". "SURFACE:5" keeps its own prefix because it already has a
    /// colon.
    /// </summary>
    public SdcSurfaceLine__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"SURFACELINE:{value}";
        }
    }

    public SdcSurfaceLine__Ref(Guid source) {
        AsString = $"SURFACELINE:{source}";
    }

    /// <summary>
    /// Each call uses a new random GUID.
    /// </summary>
    public SdcSurfaceLine__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid => System.Guid.Parse(GuidString);

    /// <summary>
    /// Only the part after the last colon counts, so "SURFACELINE:a" and "SURFACE:a" both give "a".
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() => AsString;

    /// <summary>
    /// Because only trailing text is compared, a surface line reference whose text carries a
    /// surface prefix still equals one with the surface line prefix and the same id.
    /// </summary>
    public static bool operator ==(SdcSurfaceLine__Ref lhs, SdcSurfaceLine__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcSurfaceLine__Ref lhs, SdcSurfaceLine__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcSurfaceLine__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(Object? obj)
    {
        // Anything that is not an SdcSurfaceLine__Ref, whether boxed or null, is unequal.
        if (obj is SdcSurfaceLine__Ref) {
            var other = (SdcSurfaceLine__Ref)obj;
            return Equals(other);
        }
        else {
            return false;
        }
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();

    /// <summary>
    /// Equals any surface line reference whose trailing text is Guid.Empty's string form.
    /// </summary>
    public static SdcSurfaceLine__Ref Empty = new SdcSurfaceLine__Ref(Guid.Empty);

    /// <summary>
    /// Records the class this reference type is paired with.
    /// </summary>
    public static readonly System.Type TypeReferredTo = typeof(SdcSurfaceLine);
}
} // namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0 { // NoIndent
using System.ComponentModel;
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSurface__Ref>))] // NoIndent
[JsonConverter(typeof(SdcReferenceJsonConverter))] // NoIndent
public readonly partial struct SdcSurface__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
    /// <summary>
    /// The text the constructors put before the colon.
    /// </summary>
    public const string Knuckle = "SURFACE";

    /// <summary>
    /// Only the text moves between the types. A feature reference's text with a colon keeps its
    /// prefix in the result.
    /// </summary>
    public static explicit operator SdcSurface__Ref(SdcFeature__Ref source) => new SdcSurface__Ref(source.AsString);
    public static implicit operator SdcFeature__Ref(SdcSurface__Ref source) => new SdcFeature__Ref(source.AsString);
    public static explicit operator SdcSurface__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcSurface__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcSurface__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// "9" becomes "SURFACE:9". Any text with a colon, such as "SURFACELINE:9", is stored as given.
    /// </summary>
    public SdcSurface__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"SURFACE:{value}";
        }
    }

    public SdcSurface__Ref(Guid source) {
        AsString = $"SURFACE:{source}";
    }

    /// <summary>
    /// A new random GUID per call, so fresh references never match each other.
    /// </summary>
    public SdcSurface__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    /// <summary>
    /// Parses the text after the last colon. The parse throws when that text is not a GUID.
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid => System.Guid.Parse(GuidString);

    /// <summary>
    /// "SURFACE:a:b" yields "b", since the split takes the last piece.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() => AsString;

    /// <summary>
    /// Equal trailing text means equal references, whatever the prefixes.
    /// </summary>
    public static bool operator ==(SdcSurface__Ref lhs, SdcSurface__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcSurface__Ref lhs, SdcSurface__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcSurface__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(Object? obj)
    {
        // Returns false for null and for any type other than SdcSurface__Ref.
        if (obj is SdcSurface__Ref) {
            var other = (SdcSurface__Ref)obj;
            return Equals(other);
        }
        else {
            return false;
        }
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();

    /// <summary>
    /// Equals any surface reference whose trailing text is Guid.Empty's string form.
    /// </summary>
    public static SdcSurface__Ref Empty = new SdcSurface__Ref(Guid.Empty);

    public static readonly System.Type TypeReferredTo = typeof(SdcSurface);
}
} // namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0 { // NoIndent
using System.ComponentModel;
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcTorus__Ref>))] // NoIndent
[JsonConverter(typeof(SdcReferenceJsonConverter))] // NoIndent
public readonly partial struct SdcTorus__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
    /// <summary>
    /// The text the constructors put before the colon.
    /// </summary>
    public const string Knuckle = "TORUS";

    /// <summary>
    /// Explicit narrowing keeps the source text whole when it contains a colon.
    /// </summary>
    public static explicit operator SdcTorus__Ref(SdcFeature__Ref source) => new SdcTorus__Ref(source.AsString);
    public static implicit operator SdcFeature__Ref(SdcTorus__Ref source) => new SdcFeature__Ref(source.AsString);
    public static explicit operator SdcTorus__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcTorus__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcTorus__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// "7" becomes "TORUS:7". Text with a colon is stored unchanged.
    /// </summary>
    public SdcTorus__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"TORUS:{value}";
        }
    }

    public SdcTorus__Ref(Guid source) {
        AsString = $"TORUS:{source}";
    }

    /// <summary>
    /// Each call draws a new GUID.
    /// </summary>
    public SdcTorus__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid => System.Guid.Parse(GuidString);

    /// <summary>
    /// Text after the last colon, or the whole string when there is none.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() => AsString;

    /// <summary>
    /// Ordinal, case-sensitive comparison of the trailing text only.
    /// </summary>
    public static bool operator ==(SdcTorus__Ref lhs, SdcTorus__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcTorus__Ref lhs, SdcTorus__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcTorus__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(Object? obj)
    {
        if (obj is SdcTorus__Ref) {
            var other = (SdcTorus__Ref)obj;
            return Equals(other);
        }
        else {
            return false;
        }
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();

    /// <summary>
    /// Equals any torus reference whose trailing text is Guid.Empty's string form.
    /// </summary>
    public static SdcTorus__Ref Empty = new SdcTorus__Ref(Guid.Empty);

    public static readonly System.Type TypeReferredTo = typeof(SdcTorus);
}
} // namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0

namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0 { // NoIndent
using System.ComponentModel;
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcWidth__Ref>))] // NoIndent
[JsonConverter(typeof(SdcReferenceJsonConverter))] // NoIndent
public readonly partial struct SdcWidth__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
    /// <summary>
    /// The text the constructors put before the colon.
    /// </summary>
    public const string Knuckle = "WIDTH";

    /// <summary>
    /// Explicit narrowing passes the text along, keeping any existing prefix.
    /// </summary>
    public static explicit operator SdcWidth__Ref(SdcFeature__Ref source) => new SdcWidth__Ref(source.AsString);
    public static implicit operator SdcFeature__Ref(SdcWidth__Ref source) => new SdcFeature__Ref(source.AsString);
    public static explicit operator SdcWidth__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcWidth__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcWidth__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// "8" becomes "WIDTH:8". "SURFACE:8" is kept as is because it has a colon.
    /// </summary>
    public SdcWidth__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"WIDTH:{value}";
        }
    }

    public SdcWidth__Ref(Guid source) {
        AsString = $"WIDTH:{source}";
    }

    /// <summary>
    /// Each call draws a new GUID, so fresh references are unequal.
    /// </summary>
    public SdcWidth__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid => System.Guid.Parse(GuidString);

    /// <summary>
    /// "WIDTH:x" and "x:y:x" both give "x" and so compare equal.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() => AsString;

    /// <summary>
    /// Only trailing text is compared, ordinal and case-sensitive.
    /// </summary>
    public static bool operator ==(SdcWidth__Ref lhs, SdcWidth__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcWidth__Ref lhs, SdcWidth__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcWidth__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(Object? obj)
    {
        if (obj is SdcWidth__Ref) {
            var other = (SdcWidth__Ref)obj;
            return Equals(other);
        }
        else {
            return false;
        }
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();

    /// <summary>
    /// Equals any width reference whose trailing text is Guid.Empty's string form.
    /// </summary>
    public static SdcWidth__Ref Empty = new SdcWidth__Ref(Guid.Empty);

    /// <summary>
    /// Records the class this reference type is paired with.
    /// </summary>
    public static readonly System.Type TypeReferredTo = typeof(SdcWidth);
}
} // namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0
