/*
 * Version 1.1.0 of the root contract: the 1.0.0 sections plus a required workflow, with every
 * section type except materials named by its full namespace.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mat.v1_0_0;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.v1_1_0;



namespace BelleZa.SdcSchema.lanrefen.v1_1_0
{
    [JsonObject]
    public partial interface ISdcSmartDataContract : ISdcSerializable
    {
        /// <summary>
        /// Full names fix each section to a specific namespace version, regardless of the using
        /// directives above.
        /// </summary>
        [JsonProperty("catalog", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcCatalog Catalog { get; set; }


        [JsonProperty("fs", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.fs.v1_0_0.ISdcFileSystem Fs { get; set; }


        [JsonProperty("visualization", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.sg.v1_0_0.ISdcVisualization Visualization { get; set; }


        [JsonProperty("workflow", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.wf.v1_0_0.ISdcWorkflow Workflow { get; set; }


        [JsonProperty("product", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcProduct Product { get; set; }


        /// <summary>
        /// Materials is resolved through the using directives, which import the 1.0.0 materials
        /// namespace.
        /// </summary>
        [JsonProperty("materials", Required = Required.Always)]
        ISdcMaterials Materials { get; set; }


        /// <summary>
        /// Test stays the 1.0.0 plan, so its suites still hold the 1.0.0 requirements, which have
        /// no description.
        /// </summary>
        [JsonProperty("test", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.tst.v1_0_0.ISdcTestPlan Test { get; set; }


        [JsonProperty("workspaces", Required = Required.Default)]
        Dictionary<String, BelleZa.SdcSchema.lanrefen.ws.v1_0_0.ISdcWorkspace> Workspaces { get; set; }
    }
}
