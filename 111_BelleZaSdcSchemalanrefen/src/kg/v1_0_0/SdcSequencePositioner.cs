/*
 * Describes a sequence positioner as a JSON-mapped class of nine numeric settings and a name, all
 * marked Required.Always, together with its typed reference struct. Every field is a double, a
 * UInt64 or a string, so Clone's member-wise copy yields a fully independent object.
 * SdcSequencePositioner__Ref stores "SEQUENCEPOSITIONER:guid" text and converts to and from
 * SdcPositionerBase__Ref and Sdc__Ref by passing that text along.
 */
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    /// <summary>
    /// GENERATED
    /// </summary>
    [JsonObject]
    public class SdcSequencePositioner : ISdcSequencePositioner
    {
        /// <summary>
        /// SdcJsonType returns this for every instance. The part between the colon and the version
        /// suffix equals SdcBareTypeName.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.kg:SequencePositioner-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName   = "SequencePositioner";
        

        #region properties

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "start", Required = Required.Always)]
        public double Start { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "increment", Required = Required.Always)]
        public double Increment { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "count", Required = Required.Always)]
        public UInt64 Count { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "accuracy", Required = Required.Always)]
        public double Accuracy { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "repeatability", Required = Required.Always)]
        public double Repeatability { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "maximumRate", Required = Required.Always)]
        public double MaximumRate { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "rapidRate", Required = Required.Always)]
        public double RapidRate { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "acceleration", Required = Required.Always)]
        public double Acceleration { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "deceleration", Required = Required.Always)]
        public double Deceleration { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "name", Required = Required.Always)]
        public string Name { get; set; } = "";
        #endregion
        
        /// <summary>
        /// A new instance has every number at 0 and an empty Name. With Required.Always, a
        /// Newtonsoft read throws JsonSerializationException if any of the ten properties is absent
        /// or null, so a successful read overwrites every default.
        /// </summary>
        public SdcSequencePositioner()
        {
        }
        /// <summary>
        /// This member-wise copy is complete: the doubles and the UInt64 are values, and Name is an
        /// immutable string.
        /// </summary>
        public virtual object Clone() { return new SdcSequencePositioner()
        {
            Start = Start,
            Increment = Increment,
            Count = Count,
            Accuracy = Accuracy,
            Repeatability = Repeatability,
            MaximumRate = MaximumRate,
            RapidRate = RapidRate,
            Acceleration = Acceleration,
            Deceleration = Deceleration,
            Name = Name,
        };}


        #region ISdcSerializable implementation
        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType { get => SdcStaticJsonType; }
        #endregion

    }

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSequencePositioner__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSequencePositioner__Ref : ISdc__Ref
    {
        public const string Knuckle = "SEQUENCEPOSITIONER";
        
        /// <summary>
        /// The explicit cast does not check the source prefix. A "POSITIONERBASE:g" ref becomes an
        /// SdcSequencePositioner__Ref whose text keeps "POSITIONERBASE:", yet it compares equal to
        /// "SEQUENCEPOSITIONER:g".
        /// </summary>
        public static explicit operator SdcSequencePositioner__Ref(SdcPositionerBase__Ref source) { return new SdcSequencePositioner__Ref(source.AsString); }
        public static implicit operator SdcPositionerBase__Ref(SdcSequencePositioner__Ref source) { return new SdcPositionerBase__Ref(source.AsString); }
        public static explicit operator SdcSequencePositioner__Ref(Sdc__Ref source) { return new SdcSequencePositioner__Ref(source.AsString); }
        public static implicit operator Sdc__Ref(SdcSequencePositioner__Ref source) { return new Sdc__Ref(source.AsString); }

        public SdcSequencePositioner__Ref(string value) { AsString = value.Contains(":") ? value : ("SEQUENCEPOSITIONER" + ":" + value); }
        /// <summary>
        /// Guid.ToString() writes the hyphenated lower-case form, so refs built from the same Guid
        /// have identical text and compare equal.
        /// </summary>
        public SdcSequencePositioner__Ref(Guid source) { AsString = "SEQUENCEPOSITIONER" + ":" + source.ToString(); }
        public SdcSequencePositioner__Ref() : this(Guid.NewGuid()) { }

        public string AsString { get; init; }
        
        [JsonIgnore]
        public Guid AsGuid { get => Guid.Parse(GuidString); }

        public string GuidString { get => AsString.Split(':').Last(); }

        public override string ToString() { return AsString; }

        /// <summary>
        /// Comparison is ordinal on the GUID segments, so an upper-case and a lower-case spelling
        /// of one GUID differ, although AsGuid returns the same Guid for both.
        /// </summary>
        public static bool operator ==(SdcSequencePositioner__Ref lhs, SdcSequencePositioner__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator !=(SdcSequencePositioner__Ref lhs, SdcSequencePositioner__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcSequencePositioner__Ref other) => (GuidString == other.GuidString);
        public override bool Equals(object obj) => (obj is SdcSequencePositioner__Ref Sdc__Ref) ? Equals(Sdc__Ref) : false;
        public override int GetHashCode() => GuidString.GetHashCode();

        /// <summary>
        /// Wraps Guid.Empty, so it equals any SdcSequencePositioner__Ref built from Guid.Empty,
        /// whatever its prefix.
        /// </summary>
        public static SdcSequencePositioner__Ref Empty = new SdcSequencePositioner__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcSequencePositioner);
    }
}
