using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
#if false // another, shorter version of the class (no ToolEndIndex, no Clone): SdcMoveAbsolute.cs is built
    /// <summary>
    ///     Moves linearly to a position in limited soft space, in absolute coordinates, until the move is completed.
    ///     Errors out if anything is in the way.
    /// </summary>
    [JsonObject]
    public partial class SdcMoveAbsolute : ISdcMoveAbsolute, ISdcMetILInstruction , ISdcSerializable, IRefable
    {
        /// <summary
        ///     Type string for serialization to/from JSON
        /// </summary
        [JsonIgnore] public new const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:MoveAbsolute-1.0.0";
        /// <summary
        ///     Bare type name.
        /// </summary
        [JsonIgnore] public const string SdcBareTypeName = "MoveAbsolute";

        /// <summary>
        ///     Returns a reference (i.e. URI) to this instance of SdcMoveAbsolute.
        /// </summary
        [JsonIgnore] public new Sdc__Ref Ref => (Sdc__Ref)MetILInstructionRef;
        /// <summary
        ///     Id of this particular instance of SdcMetILInstruction
        /// </summary
        [JsonProperty("_id")]
        public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

        /// <summary
        ///     destination of type lanrefen.mt.ISdcSparseVector3
        /// </summary
        [JsonProperty("destination", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcSparseVector3 Destination { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcSparseVector3();
        /// <summary
        ///     arm of type uint
        /// </summary
        [JsonProperty("arm", NullValueHandling = NullValueHandling.Ignore)]
        public uint? Arm { get; set; }
        /// <summary
        ///     specifiedJointPositions of type Dictionary<string, double>
        /// </summary
        [JsonProperty("specifiedJointPositions")]
        public Dictionary<string, double> SpecifiedJointPositions { get; set; } = new Dictionary<string, double>();
        /// <summary
        ///     inputMetILTransforms of type List<SdcMetILTransform__Ref>
        /// </summary
        [JsonProperty("inputMetILTransforms", NullValueHandling = NullValueHandling.Ignore)]
        public List<BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref> InputMetILTransforms { get; set; } = new List<BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref>();
        /// <summary
        ///     useNominalCalibration of type bool
        /// </summary
        [JsonProperty("useNominalCalibration", NullValueHandling = NullValueHandling.Ignore)]
        public bool? UseNominalCalibration { get; set; }
        /// <summary
        ///     displayName of type string
        /// </summary
        [JsonProperty("displayName", NullValueHandling = NullValueHandling.Ignore)]
        public string? DisplayName { get; set; }
        /// <summary
        ///     additionalParameters of type Dictionary<string, string>
        /// </summary
        [JsonProperty("additionalParameters")]
        public Dictionary<string, string> AdditionalParameters { get; set; } = new Dictionary<string, string>();
        /// <summary
        ///     estimatedExecutionTimeMilliseconds of type int
        /// </summary
        [JsonProperty("estimatedExecutionTimeMilliseconds", NullValueHandling = NullValueHandling.Ignore)]
        public int? EstimatedExecutionTimeMilliseconds { get; set; }

        /// <summary>
        ///     Returns a string encoding the JSON-Serialization type string
        /// </summary
        [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
    }
#endif

    /// <summary>
    ///     Represents a reference (i.e. URI) to a blueprint of type SdcMoveAbsolute.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMoveAbsolute__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcMoveAbsolute__Ref : ISdc__Ref
    {
        /// <summary>
        /// The runtime type this reference points at, available without parsing the string.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcMoveAbsolute);
        /// <summary
        ///     Type string for serialization to/from JSON
        /// </summary
        public new const string Knuckle = "MOVEABSOLUTE";
        public string AsString { init; get; }

        /// <summary>
        /// Narrowing casts only rewrap the text: a value that already holds a colon keeps its
        /// prefix, even one naming another instruction type.
        /// </summary>
        public static explicit operator SdcMoveAbsolute__Ref(SdcMetILInstruction__Ref source) => new SdcMoveAbsolute__Ref(source.AsString);

        /// <summary>
        /// Widening keeps the full "MOVEABSOLUTE:guid" text, so casting back yields an equal
        /// reference.
        /// </summary>
        public static implicit operator SdcMetILInstruction__Ref(SdcMoveAbsolute__Ref source) => new SdcMetILInstruction__Ref(source.AsString);

        public static explicit operator SdcMoveAbsolute__Ref(Sdc__Ref source) => new SdcMoveAbsolute__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcMoveAbsolute__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// A string with no colon gets the prefix, so "abc" becomes "MOVEABSOLUTE:abc". Any string
        /// with a colon is stored unchanged, whatever its prefix. A null value throws on the
        /// Contains call.
        /// </summary>
        public SdcMoveAbsolute__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = Knuckle + ":" + value;
            }
        }

        /// <summary>
        /// Guid.ToString() gives the lowercase hyphenated form, e.g.
        /// "MOVEABSOLUTE:0f8fad5b-d9cb-469f-a165-70867728950e".
        /// </summary>
        public SdcMoveAbsolute__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";
        /// <summary>
        /// Each parameterless construction draws a fresh GUID, so two defaulted references are
        /// never equal.
        /// </summary>
        public SdcMoveAbsolute__Ref() : this(Guid.NewGuid())
        {
        }

        /// <summary>
        /// Throws FormatException when the text after the last colon is not a GUID, such as for
        /// "MOVEABSOLUTE:abc".
        /// </summary>
        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
        /// <summary>
        /// Takes only the part after the last colon, so "A:B:xyz" yields "xyz". Without a colon,
        /// the whole string is returned.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();
        public override string ToString() => AsString;
        /// <summary>
        /// The shared placeholder, built from Guid.Empty, that new instances start from until an id
        /// is assigned.
        /// </summary>
        public static SdcMoveAbsolute__Ref Empty = new SdcMoveAbsolute__Ref(Guid.Empty);
        /// <summary
        ///     Compares equality with another SdcReference using the Guids
        /// </summary
        public static bool operator ==(SdcMoveAbsolute__Ref lhs, SdcMoveAbsolute__Ref rhs) => lhs.GuidString == rhs.GuidString;

        /// <summary
        ///     Compares inequality with another SdcReference using the Guids
        /// </summary
        public static bool operator !=(SdcMoveAbsolute__Ref lhs, SdcMoveAbsolute__Ref rhs) => lhs.GuidString != rhs.GuidString;

        /// <summary>
        /// Only the GUID part is compared, so references with different prefixes but the same GUID
        /// count as equal.
        /// </summary>
        public bool Equals(SdcMoveAbsolute__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj)
        {
            if (obj is SdcMoveAbsolute__Ref reference)
            {
                return Equals(reference);
            }
            return false;
        }

        public override int GetHashCode() => GuidString.GetHashCode();
    }
}
