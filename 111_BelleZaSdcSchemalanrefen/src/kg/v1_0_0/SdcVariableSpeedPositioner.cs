/*
 * Describes a variable-speed positioner as a JSON-mapped class with four doubles, a flag and a
 * name, all required in JSON, and reports a fixed schema type through SdcJsonType. Clone copies
 * every field, and because each is a value or a string, the copy shares nothing mutable with the
 * source.
 */
using System;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    /// <summary>
    /// GENERATED
    /// </summary>
    [JsonObject]
    public class SdcVariableSpeedPositioner : ISdcVariableSpeedPositioner
    {
        /// <summary>
        /// Fixed per class: SdcJsonType returns this same text for every instance, and
        /// SdcBareTypeName repeats its middle part.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.kg:VariableSpeedPositioner-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName   = "VariableSpeedPositioner";
        

        #region properties

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "maximumRate", Required = Required.Always)]
        public double MaximumRate { get; set; }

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
        [JsonProperty(PropertyName = "hasIndexPulseAt0", Required = Required.Always)]
        public Boolean HasIndexPulseAt0 { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "gearRatio", Required = Required.Always)]
        public double GearRatio { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "name", Required = Required.Always)]
        public string Name { get; set; } = "";
        #endregion
        
        /// <summary>
        /// A new instance has zeros, false and an empty Name. A Newtonsoft read throws
        /// JsonSerializationException if any of the six properties is absent or null, so a
        /// successful read replaces every default.
        /// </summary>
        public SdcVariableSpeedPositioner()
        {
        }
        /// <summary>
        /// Each field is copied directly, so changing a property on either object later does not
        /// affect the other.
        /// </summary>
        public virtual object Clone() { return new SdcVariableSpeedPositioner()
        {
            MaximumRate = MaximumRate,
            Acceleration = Acceleration,
            Deceleration = Deceleration,
            HasIndexPulseAt0 = HasIndexPulseAt0,
            GearRatio = GearRatio,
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
}
