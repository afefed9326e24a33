/*
 * Pairs a feature with an unsigned 64-bit id, a required name and a list of surface set ids for
 * JSON, plus a reference struct naming such a pair by "PMIFEATURE:<guid>" text with equality over
 * the text after the last colon. Clone copies the feature through ICloneable and the id list into
 * a new list.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public class SdcPmiFeature :
        ISdcPmiFeature
    {

        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.analysis:PmiFeature-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "PmiFeature";

        [JsonProperty("id")]
        [JsonRequired]
        public ulong Id { get; set; }

        [JsonProperty("name")]
        [JsonRequired]
        public string Name { get; set; } = "";

        /// <summary>
        /// Has no default, so a feature built in code stays null until set; Clone then throws
        /// NullReferenceException, and throws InvalidCastException if the assigned feature lacks
        /// ICloneable.
        /// </summary>
        [JsonProperty("feature")]
        [JsonRequired]
        public ISdcFeature Feature { get; set; }

        /// <summary>
        /// Nothing here checks these ids against any surface set; a JSON null keeps the empty list.
        /// </summary>
        [JsonProperty("surfaceSetIds", NullValueHandling = NullValueHandling.Ignore)]
        public List<ulong> SurfaceSetIds { get; set; } = new();

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

        public SdcPmiFeature()
        {
        }

        public virtual object Clone()
        {
            // Deeper than SdcPmiShapeData.Clone, which shares its features: here the feature
            // object itself is copied one level.
            return new SdcPmiFeature
            {
                Id = Id,
                Name = Name,
                Feature = (ISdcFeature)((ICloneable)Feature).Clone(),
                SurfaceSetIds = SurfaceSetIds.ToList()
            };
        }
    }
    [System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcPmiFeature__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPmiFeature__Ref :
        ISdc__Ref
    {
        public const string Knuckle = "PMIFEATURE";
        public static explicit operator SdcPmiFeature__Ref(Sdc__Ref source) => new(source.AsString);
        public static implicit operator Sdc__Ref(SdcPmiFeature__Ref source) => new(source.AsString);


        /// <summary>
        /// "abc" becomes "PMIFEATURE:abc" while "X:abc" is kept, and later compares equal to any
        /// ref whose text ends in ":abc".
        /// </summary>
        public SdcPmiFeature__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"PMIFEATURE:{value}";
        }

        public SdcPmiFeature__Ref(Guid source)
        {
            AsString = $"PMIFEATURE:{source}";
        }

        public SdcPmiFeature__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Compares ordinally, so GUID text in upper case differs from the lower-case text a Guid
        /// argument produces.
        /// </summary>
        public static bool operator ==(SdcPmiFeature__Ref lhs, SdcPmiFeature__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcPmiFeature__Ref lhs, SdcPmiFeature__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcPmiFeature__Ref other)
        {
            return GuidString==other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (obj is SdcPmiFeature__Ref other)
                return Equals(other);
            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }

        public static SdcPmiFeature__Ref Empty = new SdcPmiFeature__Ref(Guid.Empty);
        
        public static readonly Type TypeReferredTo = typeof(SdcPmiFeature);
    }
}
