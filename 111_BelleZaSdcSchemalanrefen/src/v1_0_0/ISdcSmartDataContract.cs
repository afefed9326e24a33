/*
 * Root contract of version 1.0.0: a required catalog, file system, visualization, product,
 * materials and test plan, plus an optional string-keyed map of workspaces.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mat.v1_0_0;
using BelleZa.SdcSchema.lanrefen.tst.v1_0_0;
using BelleZa.SdcSchema.lanrefen.ws.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.v1_0_0
{
    [JsonObject]
    public partial interface ISdcSmartDataContract : ISdcSerializable
    {
        /// <summary>
        /// If any required section is missing or null, the whole document fails to read.
        /// </summary>
        [JsonProperty("catalog", Required = Required.Always)]
        ISdcCatalog Catalog { get; set; }


        [JsonProperty("fs", Required = Required.Always)]
        ISdcFileSystem Fs { get; set; }


        /// <summary>
        /// The visualization is itself a workspace, but it is held apart from the workspaces map.
        /// </summary>
        [JsonProperty("visualization", Required = Required.Always)]
        ISdcVisualization Visualization { get; set; }


        [JsonProperty("product", Required = Required.Always)]
        ISdcProduct Product { get; set; }


        [JsonProperty("materials", Required = Required.Always)]
        ISdcMaterials Materials { get; set; }


        [JsonProperty("test", Required = Required.Always)]
        ISdcTestPlan Test { get; set; }


        /// <summary>
        /// Optional: the key may be missing, and a null map is written as JSON null.
        /// </summary>
        [JsonProperty("workspaces", Required = Required.Default)]
        Dictionary<String, ISdcWorkspace> Workspaces { get; set; }

    }
}
