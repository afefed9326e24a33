using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.meas.v1_0_0
{
    /// <sdcDataType />
    /// <summary>
    /// A structure defined to allow for the capture of measurement data along tool instruction paths
    /// </summary>
    /// <sdcAlias>Measurement</sdcAlias>
    /// <sdcBareTypeName>Measurement</sdcBareTypeName>
    [JsonObject]
    public class SdcMeasurement : ISdcMeasurement
    {
        /// <summary>
        /// The fully-qualified name of this object in the Sdc type system
        /// </summary>
        [JsonIgnore]
        public new const string SdcStaticJsonType = "lanrefen.metr.meas:Measurement-1.0.0";
        /// <summary>
        /// The name of this object in the Sdc type system
        /// </summary>
        [JsonIgnore]
        public new const string SdcBareTypeName = "Measurement";

        /// <summary>
        /// Mongo object ID encoding of <see cref="SdcJsonType"/> and <see cref="MeasurementRef"/>
        /// </summary>
        [JsonIgnore]
        public Sdc__Ref Ref => MeasurementRef;

        /// <summary>
        /// Mongo object ID encoding of <see cref="SdcJsonType"/> and <see cref="MeasurementRef"/>
        /// </summary>
        [JsonProperty("_id")]
        public SdcMeasurement__Ref MeasurementRef { get; set; } = SdcMeasurement__Ref.Empty;

        /// <summary>
        /// Unique identifier for the script execution this measurement originated from.
        /// </summary>
        [JsonProperty("executionId")]
        [JsonRequired]
        public string ExecutionId { get; set; } = "";

        /// <summary>
        /// Used for locating associated info about how to execute the scan
        /// </summary>
        [JsonProperty("bucket")]
        [JsonRequired]
        public string Bucket { get; set; } = "";

        /// <sdcIgnore />
        [JsonProperty("index")]
        [JsonRequired]
        public uint Index { get; set; }

        /// <summary>
        /// Required on read, and Clone deep-copies it through its own Clone method, as it does the
        /// points of the lists below.
        /// </summary>
        [JsonProperty("toolEndPath")]
        [JsonRequired]
        public ISdcToolEndPath ToolEndPath { get; set; } = new SdcToolEndPath();

        /// <summary>
        /// Ideal measurement points
        /// </summary>
        [JsonProperty("nominals", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcNominalPoint> Nominals { get; set; } = new List<ISdcNominalPoint>();

        /// <summary>
        /// Captured measurement points
        /// </summary>
        [JsonProperty("samples", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcSamplePoint> Samples { get; set; } = new List<ISdcSamplePoint>();


        /// <summary>
        /// A deep copy of this object
        /// </summary>
        /// <returns>a deep copy</returns>
        [ExcludeFromCodeCoverage]
        public virtual object Clone()
        {
            // MeasurementRef is carried into the copy, so the clone compares equal to the source
            // by reference. Nominals and Samples get new lists of cloned points, so editing a point
            // through the clone leaves the original as it was.
            return new SdcMeasurement
            {
                MeasurementRef = MeasurementRef,
                ExecutionId = ExecutionId,
                Bucket = Bucket,
                Index = Index,
                ToolEndPath = (ISdcToolEndPath)ToolEndPath.Clone(),
                Nominals = Nominals.Select(n => (ISdcNominalPoint)n?.Clone()).ToList(),
                Samples = Samples.Select(s => (ISdcSamplePoint)s?.Clone()).ToList()
            };
        }

        /// <summary>
        /// Lets callers holding only the interface read the fully-qualified type name.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }

    /// <summary>
    /// A serializable Mongo ObjectID-inspired type (i.e. opaque) relation that references <see cref="SdcMeasurement"/> instances
    /// </summary>
    /// <sdcAlias>Measurement__Ref</sdcAlias>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMeasurement__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcMeasurement__Ref : ISdc__Ref
    {
        /// <summary>
        /// Prefix added to bare Guids and bare strings, giving "MEASUREMENT:" followed by the
        /// value.
        /// </summary>
        public const string Knuckle = "MEASUREMENT";

        public static explicit operator SdcMeasurement__Ref(Sdc__Ref source)
        {
            return new SdcMeasurement__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcMeasurement__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        /// <summary>
        /// A value containing any colon is stored as is, prefix and all; only bare values get this
        /// type's prefix.
        /// </summary>
        public SdcMeasurement__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}" + ':' + value;
        }

        public SdcMeasurement__Ref(Guid source)
        {
            AsString = $"{Knuckle}" + ':' + source;
        }

        public SdcMeasurement__Ref() : this(Guid.NewGuid())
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
        public static SdcMeasurement__Ref Empty = new(Guid.Empty);

        /// <summary>
        /// Compares only the part after the last colon, so the prefix does not affect equality.
        /// </summary>
        public static bool operator ==(SdcMeasurement__Ref lhs, SdcMeasurement__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcMeasurement__Ref lhs, SdcMeasurement__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcMeasurement__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (!(obj is SdcMeasurement__Ref)) return false;
            var other = (SdcMeasurement__Ref)obj;
            return Equals(other);
        }

        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        /// <summary>
        /// The type of object to which this reference refers, if we have it loaded.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcMeasurement);
    }
}
