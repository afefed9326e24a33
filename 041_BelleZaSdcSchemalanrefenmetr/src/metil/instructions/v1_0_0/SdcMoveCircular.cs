using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
    /// <summary>
    ///     Moves in a circular path from the current position to the given destination, with the given center and the
    ///     given normal vector (defined by the rule of right-hand motion), until the move is completed.
    ///     Errors out if anything is in the way.
    /// </summary>
    [JsonObject]
    public class SdcMoveCircular : ISdcMoveCircular, ISdcMetILInstruction , ISdcSerializable, IRefable, ICloneable
    {
        /// <summary
        ///     Type string for serialization to/from JSON
        /// </summary
        [JsonIgnore] public new const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:MoveCircular-1.0.0";
        /// <summary
        ///     Bare type name.
        /// </summary
        [JsonIgnore] public const string SdcBareTypeName = "MoveCircular";

        /// <summary>
        ///     Returns a reference (i.e. URI) to this instance of SdcMoveCircular.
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
        ///     center of type lanrefen.mt.ISdcVector3
        /// </summary
        [JsonProperty("center", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();
        /// <summary
        ///     normal of type lanrefen.mt.ISdcVector3
        /// </summary
        [JsonProperty("normal", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();
        /// <summary
        ///     arm of type uint
        /// </summary
        [JsonProperty("arm", NullValueHandling = NullValueHandling.Ignore)]
        public uint? Arm { get; set; }
        /// <summary
        ///     toolEndIndex of type uint
        /// </summary
        [JsonProperty("toolEndIndex", Required = Required.Always)]
        public uint ToolEndIndex { get; set; }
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

        /// <summary>
        ///     Creates a copy of this instance
        /// </summary>
        public virtual object Clone()
        {
            // The vectors are cloned through ICloneable, so a Destination, Center or Normal that
            // does not implement it throws InvalidCastException. The dictionaries are rebuilt as
            // new instances, so editing the copy leaves this one untouched.
            return new SdcMoveCircular
            {
                MetILInstructionRef = MetILInstructionRef,
                Arm = Arm,
                ToolEndIndex = ToolEndIndex,
                Destination = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcSparseVector3)((ICloneable)Destination).Clone(),
                Center = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)((ICloneable)Center).Clone(),
                Normal = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)((ICloneable)Normal).Clone(),
                SpecifiedJointPositions = SpecifiedJointPositions.ToDictionary(entry => entry.Key, entry => entry.Value),
                InputMetILTransforms = InputMetILTransforms.ToList(),
                UseNominalCalibration = UseNominalCalibration,
                DisplayName = DisplayName,
                AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => entry.Value),
                EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds
            };
        }
    }

    /// <summary>
    ///     Represents a reference (i.e. URI) to a blueprint of type SdcMoveCircular.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMoveCircular__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcMoveCircular__Ref : ISdc__Ref
    {
        /// <summary>
        /// Lets callers recover the instruction type from a reference without parsing AsString.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcMoveCircular);
        /// <summary
        ///     Type string for serialization to/from JSON
        /// </summary
        public new const string Knuckle = "MOVECIRCULAR";
        public string AsString { init; get; }

        /// <summary>
        /// The source text passes through unchanged if it already has a colon, so no check confirms
        /// the prefix is MOVECIRCULAR.
        /// </summary>
        public static explicit operator SdcMoveCircular__Ref(SdcMetILInstruction__Ref source) => new SdcMoveCircular__Ref(source.AsString);

        public static implicit operator SdcMetILInstruction__Ref(SdcMoveCircular__Ref source) => new SdcMetILInstruction__Ref(source.AsString);

        public static explicit operator SdcMoveCircular__Ref(Sdc__Ref source) => new SdcMoveCircular__Ref(source.AsString);

        /// <summary>
        /// Keeps the complete prefixed string, so converting to Sdc__Ref and back loses nothing.
        /// </summary>
        public static implicit operator Sdc__Ref(SdcMoveCircular__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// Bare text is prefixed, so "abc" becomes "MOVECIRCULAR:abc". Text that already contains a
        /// colon is kept as given, whatever its prefix.
        /// </summary>
        public SdcMoveCircular__Ref(string value)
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
        /// Builds "MOVECIRCULAR:" followed by the lowercase hyphenated GUID.
        /// </summary>
        public SdcMoveCircular__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";
        /// <summary>
        /// A default-constructed reference gets a new random GUID, so it is unique rather than
        /// empty.
        /// </summary>
        public SdcMoveCircular__Ref() : this(Guid.NewGuid())
        {
        }

        /// <summary>
        /// Parsing happens on every read and throws FormatException if the suffix is not a GUID.
        /// </summary>
        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
        /// <summary>
        /// Splits on every colon and keeps the last piece, e.g. "P:Q:id" gives "id".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();
        public override string ToString() => AsString;
        /// <summary>
        /// Built from Guid.Empty and used as the starting id of new instructions.
        /// </summary>
        public static SdcMoveCircular__Ref Empty = new SdcMoveCircular__Ref(Guid.Empty);
        /// <summary
        ///     Compares equality with another SdcReference using the Guids
        /// </summary
        public static bool operator ==(SdcMoveCircular__Ref lhs, SdcMoveCircular__Ref rhs) => lhs.GuidString == rhs.GuidString;

        /// <summary
        ///     Compares inequality with another SdcReference using the Guids
        /// </summary
        public static bool operator !=(SdcMoveCircular__Ref lhs, SdcMoveCircular__Ref rhs) => lhs.GuidString != rhs.GuidString;

        /// <summary>
        /// Equality ignores the prefix and matches on the GUID text alone, so case differences in
        /// that text make references unequal.
        /// </summary>
        public bool Equals(SdcMoveCircular__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj)
        {
            if (obj is SdcMoveCircular__Ref reference)
            {
                return Equals(reference);
            }
            return false;
        }

        public override int GetHashCode() => GuidString.GetHashCode();
    }
}
