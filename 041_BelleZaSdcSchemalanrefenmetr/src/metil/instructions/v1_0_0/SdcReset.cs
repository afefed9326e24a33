using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
    /// <summary>
    ///     Resets the metrology instrument.
    /// </summary>
    [JsonObject]
    public class SdcReset : ISdcReset, ISdcMetILInstruction , ISdcSerializable, IRefable, ICloneable
    {
        /// <summary
        ///     Type string for serialization to/from JSON
        /// </summary
        [JsonIgnore] public new const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:Reset-1.0.0";
        /// <summary
        ///     Bare type name.
        /// </summary
        [JsonIgnore] public const string SdcBareTypeName = "Reset";

        /// <summary>
        ///     Returns a reference (i.e. URI) to this instance of SdcReset.
        /// </summary
        [JsonIgnore] public new Sdc__Ref Ref => (Sdc__Ref)MetILInstructionRef;
        /// <summary
        ///     Id of this particular instance of SdcMetILInstruction
        /// </summary
        [JsonProperty("_id")]
        public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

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
            // Only AdditionalParameters needs a new instance. The other members are immutable or
            // value types.
            return new SdcReset
            {
                MetILInstructionRef = MetILInstructionRef,
                DisplayName = DisplayName,
                AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => entry.Value),
                EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds
            };
        }
    }

    /// <summary>
    ///     Represents a reference (i.e. URI) to a blueprint of type SdcReset.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcReset__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcReset__Ref : ISdc__Ref
    {
        public static readonly Type TypeReferredTo = typeof(SdcReset);
        /// <summary
        ///     Type string for serialization to/from JSON
        /// </summary
        public new const string Knuckle = "RESET";
        public string AsString { init; get; }

        /// <summary>
        /// The string is passed through, and a colon-bearing value keeps whatever prefix it had.
        /// </summary>
        public static explicit operator SdcReset__Ref(SdcMetILInstruction__Ref source) => new SdcReset__Ref(source.AsString);

        public static implicit operator SdcMetILInstruction__Ref(SdcReset__Ref source) => new SdcMetILInstruction__Ref(source.AsString);

        public static explicit operator SdcReset__Ref(Sdc__Ref source) => new SdcReset__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcReset__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// "abc" becomes "RESET:abc". Input with a colon is kept verbatim.
        /// </summary>
        public SdcReset__Ref(string value)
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

        public SdcReset__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";
        /// <summary>
        /// Each default construction draws a new GUID.
        /// </summary>
        public SdcReset__Ref() : this(Guid.NewGuid())
        {
        }

        /// <summary>
        /// Throws FormatException if the part after the last colon is not a GUID.
        /// </summary>
        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
        public string GuidString => AsString.Split(':').Last();
        public override string ToString() => AsString;
        public static SdcReset__Ref Empty = new SdcReset__Ref(Guid.Empty);
        /// <summary
        ///     Compares equality with another SdcReference using the Guids
        /// </summary
        public static bool operator ==(SdcReset__Ref lhs, SdcReset__Ref rhs) => lhs.GuidString == rhs.GuidString;

        /// <summary
        ///     Compares inequality with another SdcReference using the Guids
        /// </summary
        public static bool operator !=(SdcReset__Ref lhs, SdcReset__Ref rhs) => lhs.GuidString != rhs.GuidString;

        /// <summary>
        /// Equality uses only the GUID segment, not the prefix.
        /// </summary>
        public bool Equals(SdcReset__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj)
        {
            if (obj is SdcReset__Ref reference)
            {
                return Equals(reference);
            }
            return false;
        }

        public override int GetHashCode() => GuidString.GetHashCode();
    }
}
