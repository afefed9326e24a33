/*
 * Groups discrete data as five optional string-keyed maps of sets, layouts, details, data objects
 * and attributes, added to the business entity members.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0
{
    [JsonObject]
    public partial interface ISdcDiscreteData : ISdcBusinessEntity
    {
        /// <summary>
        /// Not required: the key may be missing or null, and a null map is written as null.
        /// </summary>
        [JsonProperty("sets", Required = Required.Default)]
        Dictionary<String, ISdcSetBase> Sets { get; set; }


        [JsonProperty("layouts", Required = Required.Default)]
        Dictionary<String, ISdcLayoutBase> Layouts { get; set; }


        [JsonProperty("details", Required = Required.Default)]
        Dictionary<String, ISdcDetails> Details { get; set; }


        [JsonProperty("dataObjects", Required = Required.Default)]
        Dictionary<String, ISdcDataObject> DataObjects { get; set; }


        /// <summary>
        /// Values are typed by the abstract business entity interface, so entries may be different
        /// implementations.
        /// </summary>
        [JsonProperty("attributes", Required = Required.Default)]
        Dictionary<String, ISdcBusinessEntityAbstract> Attributes { get; set; }

    }
}
