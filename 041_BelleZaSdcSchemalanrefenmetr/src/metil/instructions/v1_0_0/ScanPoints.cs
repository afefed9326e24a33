using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
    /// <summary>
    /// Perform measurements of a continuous surface
    /// </summary>
    /// <sdcAlias>ScanPoints</sdcAlias>
    /// <sdcBareTypeName>ScanPoints</sdcBareTypeName>
    [JsonObject]
    public class SdcScanPoints : ISdcScanPoints
    {
        /// <summary>
        /// The fully-qualified name of this object in the Sdc type system
        /// </summary>
        [JsonIgnore]
        public new const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:ScanPoints-1.0.0";
        /// <summary>
        /// The name of this object in the Sdc type system
        /// </summary>
        [JsonIgnore]
        public new const string SdcBareTypeName = "ScanPoints";

        /// <summary>
        /// Mongo object ID encoding of <see cref="SdcJsonType"/> and <see cref="MetILInstructionRef"/>
        /// </summary>
        [JsonIgnore]
        public Sdc__Ref Ref => MetILInstructionRef;

        /// <summary>
        /// Mongo object ID encoding of <see cref="SdcJsonType"/> and <see cref="MetILInstructionRef"/>
        /// </summary>
        [JsonProperty("_id")]
        public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

        /// <summary>
        /// Reference into the StrategySettings to get info about how to execute this instruction
        /// </summary>
        [JsonProperty("bucket")]
        [JsonRequired]
        public string Bucket { get; set; } = "";


        /// <summary>
        /// The (nominal) points, on the surface of a feature, to measure
        /// </summary>
        [JsonProperty("nominalSurfacePoints", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcSurfacePoint> NominalSurfacePoints { get; set; } = new List<ISdcSurfacePoint>();

        /// <summary>
        /// An optional set of values to use for specific joints in <see cref="SamplePoint"/> or <see cref="NominalPoint"/>
        /// </summary>
        [JsonProperty("specifiedJointPositions")]
        public Dictionary<string, double> SpecifiedJointPositions { get; set; } = new Dictionary<string, double>();

        /// <summary>
        /// Contains the transforms to be applied to the positions from the scan
        /// </summary>
        [JsonProperty("inputMetILTransforms", NullValueHandling = NullValueHandling.Ignore)]
        public List<SdcMetILTransform__Ref> InputMetILTransforms { get; set; } = new List<SdcMetILTransform__Ref>();

        /// <summary>
        /// This holds the key/value pairs that will be specified in the metil file under ScanPoints additionalParameters field.
        /// </summary>
        [JsonProperty("additionalParameters")]
        public Dictionary<string, string> AdditionalParameters { get; set; } = new Dictionary<string, string>();

        /// <summary>
        /// A deep copy of this object
        /// </summary>
        /// <returns>a deep copy</returns>
        [ExcludeFromCodeCoverage]
        public virtual object Clone()
        {
            // NominalSurfacePoints and InputMetILTransforms are copied with ToList, so the clone
            // gets its own list but shares the same point elements; the two dictionaries are
            // rebuilt entry by entry, and since their values are strings and doubles the clone
            // shares nothing with the source through them. MetILInstructionRef is copied, so the
            // clone keeps the source's identifier.
            return new SdcScanPoints
            {

                MetILInstructionRef = MetILInstructionRef,
                Arm = Arm,
                ToolEndIndex = ToolEndIndex,
                Bucket = Bucket,
                IndexInBucket = IndexInBucket,
                NominalSurfacePoints = NominalSurfacePoints.ToList(),
                UseNominalCalibration = UseNominalCalibration,
                SpecifiedJointPositions = SpecifiedJointPositions.ToDictionary(entry => entry.Key, entry => entry.Value),
                InputMetILTransforms = InputMetILTransforms.ToList(),
                StrategyInstanceId = StrategyInstanceId,
                IgnoredPointsAtStart = IgnoredPointsAtStart,
                IgnoredPointsAtEnd = IgnoredPointsAtEnd,
                DisplayName = DisplayName,
                AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => entry.Value),
                EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds
            };
        }

        /// <inheritdoc />
        /// <summary>
        /// Arm on which to perform instruction. Null means perform instruction on all arms applicable for the instruction bucket.
        /// </summary>
        [JsonProperty("arm", NullValueHandling = NullValueHandling.Ignore)]
        public uint? Arm { get; set; }

        /// <inheritdoc />
        /// <summary>
        /// Index in the tool end array to which this instruction applies. This is a zero based index.
        /// </summary>
        [JsonProperty("toolEndIndex")]
        [JsonRequired]
        public uint ToolEndIndex { get; set; }

        /// <inheritdoc />
        /// <summary>
        /// Index within the bucket in which to look for this instruction. This is a zero based index.
        /// </summary>
        /// <units>enumerator</units>
        [JsonProperty("indexInBucket")]
        [JsonRequired]
        public uint IndexInBucket { get; set; }


        /// <summary>
        /// Specifies whether to use the static nominal calibration for the specific arm and probe that is performing this measurement instead of the actual calibration probe.
        /// </summary>
        [JsonProperty("useNominalCalibration", NullValueHandling = NullValueHandling.Ignore)]
        public bool? UseNominalCalibration { get; set; }

        /// <inheritdoc />
        /// <summary>
        /// Specifies the instance of the object that is capable of executing this instruction. This instance must have capabilities defined within its underlying strategy settings in order to execute this instruction. If not defined, the orchestrator will automatically identify a valid executor for this instruction.
        /// </summary>
        [JsonProperty("strategyInstanceId", NullValueHandling = NullValueHandling.Ignore)]
        public int? StrategyInstanceId { get; set; }

        /// <inheritdoc />
        /// <summary>
        /// The number of scan points to be ignored at start of path.
        /// </summary>
        [JsonProperty("ignoredPointsAtStart", NullValueHandling = NullValueHandling.Ignore)]
        public uint? IgnoredPointsAtStart { get; set; }

        /// <inheritdoc />
        /// <summary>
        /// The number of scan points to be ignored at end of path.
        /// </summary>
        [JsonProperty("ignoredPointsAtEnd", NullValueHandling = NullValueHandling.Ignore)]
        public uint? IgnoredPointsAtEnd { get; set; }

        /// <inheritdoc />
        /// <summary>
        /// Display-friendly name of the instruction
        /// </summary>
        [JsonProperty("displayName", NullValueHandling = NullValueHandling.Ignore)]
        public string? DisplayName { get; set; }

        /// <inheritdoc />
        /// <summary>
        /// If the operation that will result from this instruction takes significant wall clock time to run, it may be helpful to know how long that is in milliseconds
        /// </summary>
        /// <units>milliseconds</units>
        [JsonProperty("estimatedExecutionTimeMilliseconds", NullValueHandling = NullValueHandling.Ignore)]
        public int? EstimatedExecutionTimeMilliseconds { get; set; }

        /// <summary>
        /// Instance view of the static type name, so code holding only an interface can read the
        /// fully-qualified type without reflection.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }

    /// <summary>
    /// A serializable Mongo ObjectID-inspired type (i.e. opaque) relation that references <see cref="SdcScanPoints"/> instances
    /// </summary>
    /// <sdcAlias>ScanPoints__Ref</sdcAlias>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcScanPoints__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcScanPoints__Ref : ISdc__Ref
    {
        /// <summary>
        /// Prefix written before the colon in every reference built from a bare Guid or bare
        /// string, for example "SCANPOINTS:" followed by the Guid text.
        /// </summary>
        public const string Knuckle = "SCANPOINTS";

        /// <summary>
        /// Explicit because a general instruction reference may point at another kind of
        /// instruction; the string is carried over unchanged, since it already contains a colon and
        /// so the prefix is not rewritten.
        /// </summary>
        public static explicit operator SdcScanPoints__Ref(SdcMetILInstruction__Ref source)
        {
            return new SdcScanPoints__Ref(source.AsString);
        }

        /// <summary>
        /// Implicit because every scan-points reference is also a valid instruction reference; the
        /// full prefixed string is passed through as is.
        /// </summary>
        public static implicit operator SdcMetILInstruction__Ref(SdcScanPoints__Ref source)
        {
            return new SdcMetILInstruction__Ref(source.AsString);
        }

        /// <summary>
        /// The source string is kept whole, so a reference that carries a different prefix keeps
        /// that prefix after the cast.
        /// </summary>
        public static explicit operator SdcScanPoints__Ref(Sdc__Ref source)
        {
            return new SdcScanPoints__Ref(source.AsString);
        }

        /// <summary>
        /// Widening to the untyped reference keeps the prefixed string, so casting back yields an
        /// equal value.
        /// </summary>
        public static implicit operator Sdc__Ref(SdcScanPoints__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        /// <summary>
        /// Any value already containing a colon is taken verbatim, whatever its prefix; only a bare
        /// value gets this type's prefix. A null value throws on Contains.
        /// </summary>
        public SdcScanPoints__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}" + ':' + value;
        }

        /// <summary>
        /// Guid.ToString gives the hyphenated "D" format, so the result reads like "SCANPOINTS:"
        /// plus the 36-character Guid.
        /// </summary>
        public SdcScanPoints__Ref(Guid source)
        {
            AsString = $"{Knuckle}" + ':' + source;
        }

        /// <summary>
        /// The parameterless constructor always mints a fresh random Guid, so default-constructing
        /// never yields Empty; note that default(SdcScanPoints__Ref) bypasses this and leaves
        /// AsString null.
        /// </summary>
        public SdcScanPoints__Ref() : this(Guid.NewGuid())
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
        public static SdcScanPoints__Ref Empty = new(Guid.Empty);

        /// <summary>
        /// Equality compares only the text after the last colon, so two references with different
        /// prefixes but the same Guid compare equal.
        /// </summary>
        public static bool operator ==(SdcScanPoints__Ref lhs, SdcScanPoints__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcScanPoints__Ref lhs, SdcScanPoints__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcScanPoints__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            // Only boxed references of this exact struct type can be equal; an untyped or
            // instruction reference with the same Guid returns false here.
            if (!(obj is SdcScanPoints__Ref)) return false;
            var other = (SdcScanPoints__Ref)obj;
            return Equals(other);
        }

        /// <summary>
        /// Hashes the same Guid text that equality compares, keeping the two consistent for
        /// dictionaries and sets.
        /// </summary>
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        /// <summary>
        /// The type of object to which this reference refers, if we have it loaded.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcScanPoints);
    }
}
