using System;
using System.Collections.Generic;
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
    /// A map of (kinematic) joint name to its position at the time of a measurement
    /// </summary>
    /// <sdcAlias>SamplePoint</sdcAlias>
    /// <sdcBareTypeName>SamplePoint</sdcBareTypeName>
    /// <sdcAliasFor>ISdcSamplePointBase</sdcAliasFor>
    [JsonObject]
    public class SdcSamplePoint : ISdcSamplePoint
    {
        /// <summary>
        /// The fully-qualified name of this object in the Sdc type system
        /// </summary>
        [JsonIgnore]
        public new const string SdcStaticJsonType = "lanrefen.metr.meas:SamplePoint-1.0.0";
        /// <summary>
        /// The name of this object in the Sdc type system
        /// </summary>
        [JsonIgnore]
        public new const string SdcBareTypeName = "SamplePoint";

        /// <summary>
        /// The captured position of the point
        /// </summary>
        [JsonProperty("point")]
        [JsonRequired]
        public ISdcVector3 Point { get; set; } = new SdcVector3();

        /// <summary>
        /// The position of each joint, by joint name, at the time of the measurement
        /// </summary>
        [JsonProperty("jointPositions")]
        public Dictionary<string, float> JointPositions { get; set; } = new Dictionary<string, float>();

        /// <summary>
        /// A deep copy of this object
        /// </summary>
        /// <returns>a deep copy</returns>
        [ExcludeFromCodeCoverage]
        public virtual object Clone()
        {
            // Every vector is cloned and the joint map is rebuilt, so the copy shares no mutable
            // state with the source; Tag and Quality are value types and copy directly, and null
            // optionals stay null.
            return new SdcSamplePoint
            {
                Point = (ISdcVector3)Point.Clone(),
                Deflection = Deflection is not null ? (ISdcVector3)Deflection.Clone() : null,
                Normal = Normal is not null ? (ISdcVector3)Normal.Clone() : null,
                JointPositions = JointPositions?.ToDictionary(entry => entry.Key, entry => entry.Value)!,
                Tag = Tag,
                Quality = Quality
            };
        }

        /// <summary>
        /// The deflection at the time of the measurement
        /// </summary>
        [JsonProperty("deflection", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcVector3? Deflection { get; set; }

        /// <summary>
        /// The surface normal at the point
        /// </summary>
        [JsonProperty("normal", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcVector3? Normal { get; set; }

        /// <summary>
        /// An optional tag for the sample
        /// </summary>
        [JsonProperty("tag", NullValueHandling = NullValueHandling.Ignore)]
        public ushort? Tag { get; set; }

        /// <summary>
        /// An optional quality value for the sample
        /// </summary>
        [JsonProperty("quality", NullValueHandling = NullValueHandling.Ignore)]
        public float? Quality { get; set; }

        /// <summary>
        /// Instance accessor for the static type name.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }

    /// <summary>
    /// A serializable Mongo ObjectID-inspired type (i.e. opaque) relation that references <see cref="SdcSamplePoint"/> instances
    /// </summary>
    /// <sdcAlias>SamplePoint__Ref</sdcAlias>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSamplePoint__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSamplePoint__Ref : ISdc__Ref
    {
        /// <summary>
        /// Prefix for references built from bare values, giving "SAMPLEPOINT:" plus the Guid.
        /// </summary>
        public const string Knuckle = "SAMPLEPOINT";

        public static explicit operator SdcSamplePoint__Ref(Sdc__Ref source)
        {
            return new SdcSamplePoint__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcSamplePoint__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        /// <summary>
        /// A value containing a colon is kept unchanged; otherwise this type's prefix is prepended.
        /// </summary>
        public SdcSamplePoint__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}" + ':' + value;
        }

        public SdcSamplePoint__Ref(Guid source)
        {
            AsString = $"{Knuckle}" + ':' + source;
        }

        public SdcSamplePoint__Ref() : this(Guid.NewGuid())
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
        public static SdcSamplePoint__Ref Empty = new(Guid.Empty);

        /// <summary>
        /// Only the Guid text after the last colon is compared.
        /// </summary>
        public static bool operator ==(SdcSamplePoint__Ref lhs, SdcSamplePoint__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcSamplePoint__Ref lhs, SdcSamplePoint__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcSamplePoint__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (!(obj is SdcSamplePoint__Ref)) return false;
            var other = (SdcSamplePoint__Ref)obj;
            return Equals(other);
        }

        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        /// <summary>
        /// The type of object to which this reference refers, if we have it loaded.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcSamplePoint);
    }
}
