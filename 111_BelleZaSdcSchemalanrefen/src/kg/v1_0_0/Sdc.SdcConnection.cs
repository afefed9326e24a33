/*
 * Models a connection record for Newtonsoft.Json. It holds a required parent component instance
 * reference and a required name, plus optional lists of connector and mount references. Clone
 * builds a new object whose lists are separate copies, so adding or removing entries on the copy
 * leaves the source's lists unchanged, while the elements themselves are shared.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;   // Required for TypeConverter
using System.Globalization;    // For CultureInfo
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    [JsonObject]
    public class SdcConnection : BelleZa.SdcSchema.lanrefen.kg.v1_0_0.ISdcConnection, System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.kg:Connection-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "Connection";

        /// <summary>
        /// Required.Always makes deserialization throw when "parentComponentInstance" is missing or
        /// null. The Empty default only covers objects built in code.
        /// </summary>
        [JsonProperty("parentComponentInstance", Required=Required.Always)]
        public SdcComponentInstance__Ref ParentComponentInstance { get; set; } = SdcComponentInstance__Ref.Empty;
        [JsonProperty("parentConnectors", NullValueHandling=NullValueHandling.Ignore, Required=Required.Default)]
        public List<SdcConnectorNode__Ref> ParentConnectors { get; set; } = new List<SdcConnectorNode__Ref>();
        [JsonProperty("childMounts", NullValueHandling=NullValueHandling.Ignore, Required=Required.Default)]
        public List<SdcMountNode__Ref> ChildMounts { get; set; } = new List<SdcMountNode__Ref>();
        [JsonProperty("name", Required=Required.Always)]
        public string Name { get; set; } = "";

        public SdcConnection() : base() {}

        /// <summary>
        /// Copies the reference and the name as they are. Each list goes through ToList, so a
        /// source with two connectors yields a copy holding those same two in a separate list.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcConnection
            {
                ParentComponentInstance = ParentComponentInstance, 
                ParentConnectors = ParentConnectors.ToList(), 
                ChildMounts = ChildMounts.ToList(), 
                Name = Name,

            };
        }
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }

    }
}
