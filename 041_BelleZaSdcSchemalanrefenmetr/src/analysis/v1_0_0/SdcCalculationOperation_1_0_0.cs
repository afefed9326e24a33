/*
 * Describes a calculation step for JSON: a required calculation id and id string, node and
 * reference node ids as unsigned 64-bit numbers, bucket ids and an optional name. Its reference
 * struct works like the base operation ref but converts both ways with SdcBaseOperation__Ref as
 * well as Sdc__Ref, keeping whatever prefix the text already has. Clone gives a fully separate
 * copy, since every member is a string or a list of numbers or strings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public class SdcCalculationOperation :
        ISdcCalculationOperation
    {

        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.analysis:CalculationOperation-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "CalculationOperation";

        /// <summary>
        /// JsonRequired throws on deserialization when this is missing or null; the "" default only
        /// applies to objects built in code.
        /// </summary>
        [JsonProperty("calculationId")]
        [JsonRequired]
        public string CalculationId { get; set; } = "";

        [JsonProperty("nodeIds", NullValueHandling = NullValueHandling.Ignore)]
        public List<ulong> NodeIds { get; set; } = new();

        [JsonProperty("referenceNodeIds", NullValueHandling = NullValueHandling.Ignore)]
        public List<ulong> ReferenceNodeIds { get; set; } = new();

        [JsonProperty("bucketIds", NullValueHandling = NullValueHandling.Ignore)]
        public List<string> BucketIds { get; set; } = new();

        [JsonProperty("id")]
        [JsonRequired]
        public string Id { get; set; } = "";

        /// <summary>
        /// Left out of the JSON when null, and a JSON null leaves it null.
        /// </summary>
        [JsonProperty("name", NullValueHandling = NullValueHandling.Ignore)]
        public string? Name { get; set; }

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

        public SdcCalculationOperation()
        {
        }

        public virtual object Clone()
        {
            // The lists hold ulong values and strings, so ToList gives copies that changes to the
            // original can't reach.
            return new SdcCalculationOperation
            {
                CalculationId = CalculationId,
                NodeIds = NodeIds.ToList(),
                ReferenceNodeIds = ReferenceNodeIds.ToList(),
                BucketIds = BucketIds.ToList(),
                Id = Id,
                Name = Name
            };
        }
    }
    [System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcCalculationOperation__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcCalculationOperation__Ref :
        ISdc__Ref
    {
        public const string Knuckle = "CALCULATIONOPERATION";
        /// <summary>
        /// Going base to calculation keeps the base text: "BASEOPERATION:g" stays that way, since
        /// it already holds a colon, yet it still equals "CALCULATIONOPERATION:g" because only "g"
        /// is compared.
        /// </summary>
        public static explicit operator SdcCalculationOperation__Ref(SdcBaseOperation__Ref source) => new(source.AsString);
        /// <summary>
        /// The other way keeps "CALCULATIONOPERATION:" on the text, so the base ref still shows
        /// which kind it came from.
        /// </summary>
        public static implicit operator SdcBaseOperation__Ref(SdcCalculationOperation__Ref source) => new(source.AsString);
        public static explicit operator SdcCalculationOperation__Ref(Sdc__Ref source) => new(source.AsString);
        public static implicit operator Sdc__Ref(SdcCalculationOperation__Ref source) => new(source.AsString);


        /// <summary>
        /// "abc" becomes "CALCULATIONOPERATION:abc"; a null value throws at Contains.
        /// </summary>
        public SdcCalculationOperation__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"CALCULATIONOPERATION:{value}";
        }

        public SdcCalculationOperation__Ref(Guid source)
        {
            AsString = $"CALCULATIONOPERATION:{source}";
        }

        /// <summary>
        /// default(SdcCalculationOperation__Ref) skips this and leaves AsString null.
        /// </summary>
        public SdcCalculationOperation__Ref() : this(Guid.NewGuid())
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

        public static bool operator ==(SdcCalculationOperation__Ref lhs, SdcCalculationOperation__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcCalculationOperation__Ref lhs, SdcCalculationOperation__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcCalculationOperation__Ref other)
        {
            return GuidString==other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (obj is SdcCalculationOperation__Ref other)
                return Equals(other);
            return false;
        }

        public override int GetHashCode()
        {
            // Hash covers only the GUID part, matching equality.
            return GuidString.GetHashCode();
        }

        public static SdcCalculationOperation__Ref Empty = new SdcCalculationOperation__Ref(Guid.Empty);
        
        public static readonly Type TypeReferredTo = typeof(SdcCalculationOperation);
    }
}
