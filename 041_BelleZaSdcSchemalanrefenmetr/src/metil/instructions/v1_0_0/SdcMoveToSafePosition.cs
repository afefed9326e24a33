using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
    /// <summary>
    ///     Moves to a safe position defined in the robot program, typically a position that does not obstruct anything and
    ///     is away from any pedestrian traffic.
    /// </summary>
    [JsonObject]
    public class SdcMoveToSafePosition : ISdcMoveToSafePosition, ISdcMetILInstruction , ISdcSerializable, IRefable, ICloneable
    {
        /// <summary
        ///     Type string for serialization to/from JSON
        /// </summary
        [JsonIgnore] public new const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:MoveToSafePosition-1.0.0";
        /// <summary
        ///     Bare type name.
        /// </summary
        [JsonIgnore] public const string SdcBareTypeName = "MoveToSafePosition";

        /// <summary>
        ///     Returns a reference (i.e. URI) to this instance of SdcMoveToSafePosition.
        /// </summary
        [JsonIgnore] public new Sdc__Ref Ref => (Sdc__Ref)MetILInstructionRef;
        /// <summary
        ///     Id of this particular instance of SdcMetILInstruction
        /// </summary
        [JsonProperty("_id")]
        public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

        /// <summary
        ///     arm of type uint
        /// </summary
        [JsonProperty("arm", NullValueHandling = NullValueHandling.Ignore)]
        public uint? Arm { get; set; }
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
            // The copy gets a new AdditionalParameters dictionary. Arm, the display name and the
            // time estimate are values or immutable strings, so plain assignment is enough.
            return new SdcMoveToSafePosition
            {
                MetILInstructionRef = MetILInstructionRef,
                Arm = Arm,
                DisplayName = DisplayName,
                AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => entry.Value),
                EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds
            };
        }
    }

    /// <summary>
    ///     Represents a reference (i.e. URI) to a blueprint of type SdcMoveToSafePosition.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMoveToSafePosition__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcMoveToSafePosition__Ref : ISdc__Ref
    {
        /// <summary>
        /// Exposes the instruction type this reference names.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcMoveToSafePosition);
        /// <summary
        ///     Type string for serialization to/from JSON
        /// </summary
        public new const string Knuckle = "MOVETOSAFEPOSITION";
        public string AsString { init; get; }

        /// <summary>
        /// No validation happens here: an already prefixed string of another kind is kept as is.
        /// </summary>
        public static explicit operator SdcMoveToSafePosition__Ref(SdcMetILInstruction__Ref source) => new SdcMoveToSafePosition__Ref(source.AsString);

        public static implicit operator SdcMetILInstruction__Ref(SdcMoveToSafePosition__Ref source) => new SdcMetILInstruction__Ref(source.AsString);

        public static explicit operator SdcMoveToSafePosition__Ref(Sdc__Ref source) => new SdcMoveToSafePosition__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcMoveToSafePosition__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// "abc" becomes "MOVETOSAFEPOSITION:abc". A string containing a colon is stored verbatim.
        /// </summary>
        public SdcMoveToSafePosition__Ref(string value)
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
        /// The prefix is joined to the GUID in its default hyphenated lowercase form.
        /// </summary>
        public SdcMoveToSafePosition__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";
        /// <summary>
        /// Produces a unique reference from Guid.NewGuid on each call.
        /// </summary>
        public SdcMoveToSafePosition__Ref() : this(Guid.NewGuid())
        {
        }

        /// <summary>
        /// Throws FormatException unless the text after the last colon parses as a GUID.
        /// </summary>
        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
        /// <summary>
        /// Returns the segment after the final colon, or the whole string if there is none.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();
        public override string ToString() => AsString;
        public static SdcMoveToSafePosition__Ref Empty = new SdcMoveToSafePosition__Ref(Guid.Empty);
        /// <summary
        ///     Compares equality with another SdcReference using the Guids
        /// </summary
        public static bool operator ==(SdcMoveToSafePosition__Ref lhs, SdcMoveToSafePosition__Ref rhs) => lhs.GuidString == rhs.GuidString;

        /// <summary
        ///     Compares inequality with another SdcReference using the Guids
        /// </summary
        public static bool operator !=(SdcMoveToSafePosition__Ref lhs, SdcMoveToSafePosition__Ref rhs) => lhs.GuidString != rhs.GuidString;

        /// <summary>
        /// Compares only the segment after the last colon.
        /// </summary>
        public bool Equals(SdcMoveToSafePosition__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj)
        {
            if (obj is SdcMoveToSafePosition__Ref reference)
            {
                return Equals(reference);
            }
            return false;
        }

        public override int GetHashCode() => GuidString.GetHashCode();
    }
}
