using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
    /// <summary>
    ///     Executes the program but waits for user to press OK before proceeding. This is a robot-specific program
    ///     pause/approval.
    /// </summary>
    [JsonObject]
    public class SdcPrompt : ISdcPrompt, ISdcMetILInstruction , ISdcSerializable, IRefable, ICloneable
    {
        /// <summary
        ///     Type string for serialization to/from JSON
        /// </summary
        [JsonIgnore] public new const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:Prompt-1.0.0";
        /// <summary
        ///     Bare type name.
        /// </summary
        [JsonIgnore] public const string SdcBareTypeName = "Prompt";

        /// <summary>
        ///     Returns a reference (i.e. URI) to this instance of SdcPrompt.
        /// </summary
        [JsonIgnore] public new Sdc__Ref Ref => (Sdc__Ref)MetILInstructionRef;
        /// <summary
        ///     Id of this particular instance of SdcMetILInstruction
        /// </summary
        [JsonProperty("_id")]
        public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

        /// <summary
        ///     message of type string
        /// </summary
        [JsonProperty("message", Required = Required.Always)]
        public string Message { get; set; } = "";
        /// <summary
        ///     media of type lanrefen.art.ISdcMediaObject
        /// </summary
        [JsonProperty("media", NullValueHandling = NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcMediaObject? Media { get; set; }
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
            // Media is cloned only when present, and null stays null. A non-null Media must
            // implement ICloneable or the cast throws.
            return new SdcPrompt
            {
                MetILInstructionRef = MetILInstructionRef,
                Message = Message,
                Media = Media != null ? (BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcMediaObject)((ICloneable)Media).Clone() : null,
                DisplayName = DisplayName,
                AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => entry.Value),
                EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds
            };
        }
    }

    /// <summary>
    ///     Represents a reference (i.e. URI) to a blueprint of type SdcPrompt.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPrompt__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPrompt__Ref : ISdc__Ref
    {
        public static readonly Type TypeReferredTo = typeof(SdcPrompt);
        /// <summary
        ///     Type string for serialization to/from JSON
        /// </summary
        public new const string Knuckle = "PROMPT";
        public string AsString { init; get; }

        /// <summary>
        /// The incoming text is reused as is when it holds a colon, so the prefix is not checked
        /// against PROMPT.
        /// </summary>
        public static explicit operator SdcPrompt__Ref(SdcMetILInstruction__Ref source) => new SdcPrompt__Ref(source.AsString);

        public static implicit operator SdcMetILInstruction__Ref(SdcPrompt__Ref source) => new SdcMetILInstruction__Ref(source.AsString);

        public static explicit operator SdcPrompt__Ref(Sdc__Ref source) => new SdcPrompt__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcPrompt__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// "abc" becomes "PROMPT:abc". Colon-bearing input is stored unchanged.
        /// </summary>
        public SdcPrompt__Ref(string value)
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
        /// Yields "PROMPT:" followed by the lowercase hyphenated GUID.
        /// </summary>
        public SdcPrompt__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";
        public SdcPrompt__Ref() : this(Guid.NewGuid())
        {
        }

        /// <summary>
        /// Throws FormatException when the suffix is not a valid GUID.
        /// </summary>
        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
        /// <summary>
        /// The text after the last colon, e.g. "PROMPT:x:y" gives "y".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();
        public override string ToString() => AsString;
        public static SdcPrompt__Ref Empty = new SdcPrompt__Ref(Guid.Empty);
        /// <summary
        ///     Compares equality with another SdcReference using the Guids
        /// </summary
        public static bool operator ==(SdcPrompt__Ref lhs, SdcPrompt__Ref rhs) => lhs.GuidString == rhs.GuidString;

        /// <summary
        ///     Compares inequality with another SdcReference using the Guids
        /// </summary
        public static bool operator !=(SdcPrompt__Ref lhs, SdcPrompt__Ref rhs) => lhs.GuidString != rhs.GuidString;

        /// <summary>
        /// Matches on the GUID segment only, so the prefix takes no part.
        /// </summary>
        public bool Equals(SdcPrompt__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj)
        {
            if (obj is SdcPrompt__Ref reference)
            {
                return Equals(reference);
            }
            return false;
        }

        public override int GetHashCode() => GuidString.GetHashCode();
    }
}
