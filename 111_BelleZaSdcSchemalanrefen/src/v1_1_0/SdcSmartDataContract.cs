/*
 * Bundles the parts of a contract: the v1_0_0 catalog, file system, visualization, workflow,
 * product, materials, test plan and a map of workspaces. Each part starts as a default instance.
 * Newtonsoft maps each part to a fixed JSON key and requires every one except "workspaces" to be
 * present and non-null. Clone produces a deep copy by cloning every part and every workspace
 * entry, and SdcJsonType reports the 1.1.0 type string.
 */
#pragma warning disable CS8602 // Dereference of a possibly null reference.
#pragma warning disable CS8603 // Possible null return if it is not a reference type.
#pragma warning disable CS8600 // Converting null literal or possible null value to non-nullable type.
#pragma warning disable CS8604 // Possible null reference argument for parameter 'path'.
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.v1_1_0
{
    [Newtonsoft.Json.JsonObjectAttribute()]
    public class SdcSmartDataContract :
            ISdcSmartDataContract,
            BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
            System.ICloneable
    {
        [Newtonsoft.Json.JsonIgnoreAttribute]
        public const string SdcStaticJsonType = "lanrefen:SmartDataContract-1.1.0";

        [Newtonsoft.Json.JsonIgnoreAttribute]
        public const string SdcBareTypeName = "SmartDataContract";

        /// <summary>
        /// Typed by the v1_0_0 catalog interface and defaulting to its implementation.
        /// Required.Always makes deserialization fail when "catalog" is missing or null.
        /// </summary>
        [Newtonsoft.Json.JsonPropertyAttribute("catalog", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcCatalog Catalog { get; set; } = new BelleZa.SdcSchema.lanrefen.v1_0_0.SdcCatalog();

        [Newtonsoft.Json.JsonPropertyAttribute("fs", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.fs.v1_0_0.ISdcFileSystem Fs { get; set; } = new BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFileSystem();

        [Newtonsoft.Json.JsonPropertyAttribute("visualization", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.ISdcVisualization Visualization { get; set; } = new BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcVisualization();

        /// <summary>
        /// Required like the parts around it, so JSON lacking "workflow", or holding null for it,
        /// is rejected on read.
        /// </summary>
        [Newtonsoft.Json.JsonPropertyAttribute("workflow", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.wf.v1_0_0.ISdcWorkflow Workflow { get; set; } = new BelleZa.SdcSchema.lanrefen.wf.v1_0_0.SdcWorkflow();

        [Newtonsoft.Json.JsonPropertyAttribute("product", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcProduct Product { get; set; } = new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcProduct();

        [Newtonsoft.Json.JsonPropertyAttribute("materials", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mat.v1_0_0.ISdcMaterials Materials { get; set; } = new BelleZa.SdcSchema.lanrefen.mat.v1_0_0.SdcMaterials();

        [Newtonsoft.Json.JsonPropertyAttribute("test", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.tst.v1_0_0.ISdcTestPlan Test { get; set; } = new BelleZa.SdcSchema.lanrefen.tst.v1_0_0.SdcTestPlan();

        /// <summary>
        /// Optional: when the key is absent, deserialization leaves the empty dictionary from the
        /// initializer. Keys are strings and values are workspace objects.
        /// </summary>
        [Newtonsoft.Json.JsonPropertyAttribute("workspaces")]
        public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.ws.v1_0_0.ISdcWorkspace> Workspaces { get; set; } = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.ws.v1_0_0.ISdcWorkspace>();

        /// <summary>
        /// Default ctor
        /// </summary>
        public SdcSmartDataContract()
        {
        }

        /// <summary>
        /// Clone method
        /// </summary>
        public virtual object Clone()
        {
            // Calls Clone on every part and casts the result back to that part's interface, so the
            // copy shares no part objects with the source. Each part must be non-null at this
            // point.
            return new SdcSmartDataContract
            {
                Catalog = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcCatalog)this.Catalog.Clone(),
                Fs = (BelleZa.SdcSchema.lanrefen.fs.v1_0_0.ISdcFileSystem)this.Fs.Clone(),
                Visualization = (BelleZa.SdcSchema.lanrefen.sg.v1_0_0.ISdcVisualization)this.Visualization.Clone(),
                Workflow = (BelleZa.SdcSchema.lanrefen.wf.v1_0_0.ISdcWorkflow)this.Workflow.Clone(),
                Product = (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcProduct)this.Product.Clone(),
                Materials = (BelleZa.SdcSchema.lanrefen.mat.v1_0_0.ISdcMaterials)this.Materials.Clone(),
                Test = (BelleZa.SdcSchema.lanrefen.tst.v1_0_0.ISdcTestPlan)this.Test.Clone(),
                Workspaces = this.Workspaces.ToDictionary(entry => entry.Key,
                                               entry => (BelleZa.SdcSchema.lanrefen.ws.v1_0_0.ISdcWorkspace)entry.Value?.Clone()),
            };
        }

        /// <summary>
        /// Instance read of SdcStaticJsonType, excluded from the JSON properties.
        /// </summary>
        [Newtonsoft.Json.JsonIgnoreAttribute]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
