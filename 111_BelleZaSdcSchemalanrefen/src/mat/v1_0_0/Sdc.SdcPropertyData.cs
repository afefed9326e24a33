/*
 * Models a labelled, named property record for Newtonsoft.Json. It holds two maps of named data
 * points, a list of tags and an optional value object. Clone gives new dictionaries and a new tag
 * list over the same data points, and clones the value only when one is set.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;   // Required for TypeConverter
using System.Globalization;    // For CultureInfo
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.mat.v1_0_0
{
    [JsonObject]
    public class SdcPropertyData : ISdcPropertyData, System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mat:PropertyData-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "PropertyData";

        /// <summary>
        /// Required.Always on "label" and "name" makes deserialization throw when either is absent
        /// or null.
        /// </summary>
        [JsonProperty("label", Required=Required.Always)]
        public string Label { get; set; } = "";
        [JsonProperty("source", Required=Required.Default)]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint> Source { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint>();
        [JsonProperty("parameterSet", Required=Required.Default)]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint> ParameterSet { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint>();
        /// <summary>
        /// A JSON null for "tags" is skipped, so the empty list stays in place.
        /// </summary>
        [JsonProperty("tags", NullValueHandling=NullValueHandling.Ignore, Required=Required.Default)]
        public List<string> Tags { get; set; } = new List<string>();
        [JsonProperty("name", Required=Required.Always)]
        public string Name { get; set; } = "";

        public SdcPropertyData() : base() {}

        public virtual object Clone()
        {
            return new SdcPropertyData
            {
                Label = Label,
                Source = Source.ToDictionary(entry => entry.Key, entry => entry.Value), 
                Value = Value is not null ? (BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObject) Value.Clone() : null,
                ParameterSet = ParameterSet.ToDictionary(entry => entry.Key, entry => entry.Value), 
                Tags = Tags.ToList(), 
                Name = Name,

            };
        }
        /// <summary>
        /// Has no initializer, so it stays null until set. A null value is omitted on write, and
        /// Clone passes null through as null.
        /// </summary>
        [JsonProperty("value", NullValueHandling = NullValueHandling.Ignore, Required = Required.Default)]
        public BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObject Value { get; set; }
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }

    }
}
