/*
 * Groups the features and surface sets for JSON, plus a reference struct naming the group by
 * "PMISHAPEDATA:<guid>" text. Clone is shallow: new lists holding the same feature and surface set
 * objects. SdcAnalysisDocument.Clone relies on this type being ICloneable.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public class SdcPmiShapeData :
        ISdcPmiShapeData
    {

        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.analysis:PmiShapeData-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "PmiShapeData";

        /// <summary>
        /// NullValueHandling.Ignore keeps the empty list when the JSON value is null and leaves a
        /// null list out of the output.
        /// </summary>
        [JsonProperty("features", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcPmiFeature> Features { get; set; } = new();

        [JsonProperty("surfaceSets", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcSurfaceSet> SurfaceSets { get; set; } = new();

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

        public SdcPmiShapeData()
        {
        }

        public virtual object Clone()
        {
            // The lists are new but their elements aren't cloned, so editing a feature in the copy
            // edits it in the original too; adding or removing entries does not.
            return new SdcPmiShapeData
            {
                Features = Features.ToList(),
                SurfaceSets = SurfaceSets.ToList()
            };
        }
    }
    [System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcPmiShapeData__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPmiShapeData__Ref :
        ISdc__Ref
    {
        /// <summary>
        /// The constructors write the literal "PMISHAPEDATA:" rather than reading this constant.
        /// </summary>
        public const string Knuckle = "PMISHAPEDATA";
        public static explicit operator SdcPmiShapeData__Ref(Sdc__Ref source) => new(source.AsString);
        public static implicit operator Sdc__Ref(SdcPmiShapeData__Ref source) => new(source.AsString);


        /// <summary>
        /// Keeps text with a colon whole, so a ref converted from another type keeps its prefix; a
        /// null value throws at Contains.
        /// </summary>
        public SdcPmiShapeData__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"PMISHAPEDATA:{value}";
        }

        public SdcPmiShapeData__Ref(Guid source)
        {
            AsString = $"PMISHAPEDATA:{source}";
        }

        /// <summary>
        /// Runs only for new(); default(SdcPmiShapeData__Ref) leaves AsString null, and GuidString,
        /// equality and hash then throw.
        /// </summary>
        public SdcPmiShapeData__Ref() : this(Guid.NewGuid())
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

        public static bool operator ==(SdcPmiShapeData__Ref lhs, SdcPmiShapeData__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcPmiShapeData__Ref lhs, SdcPmiShapeData__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcPmiShapeData__Ref other)
        {
            return GuidString==other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (obj is SdcPmiShapeData__Ref other)
                return Equals(other);
            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }

        public static SdcPmiShapeData__Ref Empty = new SdcPmiShapeData__Ref(Guid.Empty);
        
        public static readonly Type TypeReferredTo = typeof(SdcPmiShapeData);
    }
}
