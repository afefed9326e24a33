using System;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.meas.v1_0_0
{
    /// <sdcDataType />
    /// <summary>
    /// An ideally measured point
    /// </summary>
    /// <sdcAlias>NominalPoint</sdcAlias>
    /// <sdcBareTypeName>NominalPoint</sdcBareTypeName>
    /// <sdcAliasFor>ISdcNominalPointBase</sdcAliasFor>
    [JsonObject]
    public class SdcNominalPoint : ISdcNominalPoint
    {
        /// <summary>
        /// The fully-qualified name of this object in the Sdc type system
        /// </summary>
        [JsonIgnore]
        public new const string SdcStaticJsonType = "lanrefen.metr.meas:NominalPoint-1.0.0";
        /// <summary>
        /// The name of this object in the Sdc type system
        /// </summary>
        [JsonIgnore]
        public new const string SdcBareTypeName = "NominalPoint";

        /// <summary>
        /// The position of the point
        /// </summary>
        [JsonProperty("point")]
        [JsonRequired]
        public ISdcVector3 Point { get; set; } = new SdcVector3();

        /// <summary>
        /// A deep copy of this object
        /// </summary>
        /// <returns>a deep copy</returns>
        [ExcludeFromCodeCoverage]
        public virtual object Clone()
        {
            // Point is always deep-copied; Normal is optional and copied only when present, so a
            // null normal stays null and stays omitted from JSON.
            return new SdcNominalPoint
            {
                Point = (ISdcVector3)Point.Clone(),
                Normal = Normal is not null ? (ISdcVector3)Normal.Clone() : null
            };
        }

        /// <summary>
        /// The surface normal at the point
        /// </summary>
        [JsonProperty("normal", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcVector3? Normal { get; set; }

        /// <summary>
        /// Instance accessor for the static type name, for callers that only hold the interface.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }

    /// <summary>
    /// A serializable Mongo ObjectID-inspired type (i.e. opaque) relation that references <see cref="SdcNominalPoint"/> instances
    /// </summary>
    /// <sdcAlias>NominalPoint__Ref</sdcAlias>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcNominalPoint__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcNominalPoint__Ref : ISdc__Ref
    {
        /// <summary>
        /// Prefix used when a reference is built from a bare Guid or string, giving "NOMINALPOINT:"
        /// plus the value.
        /// </summary>
        public const string Knuckle = "NOMINALPOINT";

        public static explicit operator SdcNominalPoint__Ref(Sdc__Ref source)
        {
            return new SdcNominalPoint__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcNominalPoint__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        /// <summary>
        /// Strings already containing a colon are stored verbatim, even with another type's prefix.
        /// </summary>
        public SdcNominalPoint__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}" + ':' + value;
        }

        public SdcNominalPoint__Ref(Guid source)
        {
            AsString = $"{Knuckle}" + ':' + source;
        }

        public SdcNominalPoint__Ref() : this(Guid.NewGuid())
        {
        }

        /// <summary>
        /// The string representation of this reference. Should be properly formatted according to Knuckle-Prefixed_MongoID format OR can be the empty Guid.
        /// </summary>
        public string AsString { get; init; }

        /// <sdcIgnore />
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// The Guid portion of this reference. This will always be parseable to a Guid, either as the Guid itself, or the empty Guid (all zeroes)
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        /// <summary>
        /// An empty reference instance. Roughly equivalent as saying "this reference does not point at anything"
        /// </summary>
        public static SdcNominalPoint__Ref Empty = new(Guid.Empty);

        /// <summary>
        /// Equality looks only at the segment after the last colon, ignoring the prefix.
        /// </summary>
        public static bool operator ==(SdcNominalPoint__Ref lhs, SdcNominalPoint__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcNominalPoint__Ref lhs, SdcNominalPoint__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcNominalPoint__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (!(obj is SdcNominalPoint__Ref)) return false;
            var other = (SdcNominalPoint__Ref)obj;
            return Equals(other);
        }

        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        /// <summary>
        /// The type of object to which this reference refers, if we have it loaded.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcNominalPoint);
    }
}
