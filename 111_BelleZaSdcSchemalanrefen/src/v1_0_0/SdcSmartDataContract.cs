/*
 * Bundles the parts of a smart data contract: catalog, file system, visualization, product,
 * materials, test plan and a string-keyed set of workspaces. Each part is given a default
 * instance. Newtonsoft serializes the parts under fixed JSON keys and demands every one of them
 * except "workspaces". Clone walks the same parts and returns a deep copy whose members are clones
 * of this object's members.
 */
#pragma warning disable CS8602 // Dereference of a possibly null reference.
#pragma warning disable CS8603 // Possible null return if it is not a reference type.
#pragma warning disable CS8600 // Converting null literal or possible null value to non-nullable type.
#pragma warning disable CS8604 // Possible null reference argument for parameter 'path'.
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.v1_0_0
{
    [Newtonsoft.Json.JsonObjectAttribute()]
    public class SdcSmartDataContract :
            ISdcSmartDataContract,
            BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
            System.ICloneable
    {
        [Newtonsoft.Json.JsonIgnoreAttribute]
        public const string SdcStaticJsonType = "lanrefen:SmartDataContract-1.0.0";

        [Newtonsoft.Json.JsonIgnoreAttribute]
        public const string SdcBareTypeName = "SmartDataContract";

        /// <summary>
        /// Required.Always on this and the next five parts makes deserialization fail when the key
        /// is missing or null. As a result, a deserialized contract carries no null part.
        /// </summary>
        [Newtonsoft.Json.JsonPropertyAttribute("catalog", Required=Newtonsoft.Json.Required.Always)]
        public ISdcCatalog Catalog { get; set; } = new SdcCatalog();

        [Newtonsoft.Json.JsonPropertyAttribute("fs", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.fs.v1_0_0.ISdcFileSystem Fs { get; set; } = new BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFileSystem();

        [Newtonsoft.Json.JsonPropertyAttribute("visualization", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.ISdcVisualization Visualization { get; set; } = new BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcVisualization();

        [Newtonsoft.Json.JsonPropertyAttribute("product", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcProduct Product { get; set; } = new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcProduct();

        [Newtonsoft.Json.JsonPropertyAttribute("materials", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mat.v1_0_0.ISdcMaterials Materials { get; set; } = new BelleZa.SdcSchema.lanrefen.mat.v1_0_0.SdcMaterials();

        [Newtonsoft.Json.JsonPropertyAttribute("test", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.tst.v1_0_0.ISdcTestPlan Test { get; set; } = new BelleZa.SdcSchema.lanrefen.tst.v1_0_0.SdcTestPlan();

        /// <summary>
        /// Not required, so JSON without "workspaces" leaves the initializer's empty dictionary in
        /// place.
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
            // Clone calls each part's Clone and casts the result back to that part's interface, so
            // the copy shares no part objects with this instance. Every part must be non-null at
            // this point.
            return new SdcSmartDataContract
            {
                Catalog = (ISdcCatalog)this.Catalog.Clone(),
                Fs = (BelleZa.SdcSchema.lanrefen.fs.v1_0_0.ISdcFileSystem)this.Fs.Clone(),
                Visualization = (BelleZa.SdcSchema.lanrefen.sg.v1_0_0.ISdcVisualization)this.Visualization.Clone(),
                Product = (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcProduct)this.Product.Clone(),
                Materials = (BelleZa.SdcSchema.lanrefen.mat.v1_0_0.ISdcMaterials)this.Materials.Clone(),
                Test = (BelleZa.SdcSchema.lanrefen.tst.v1_0_0.ISdcTestPlan)this.Test.Clone(),
                Workspaces = this.Workspaces.ToDictionary(entry => entry.Key,
                                               entry => (BelleZa.SdcSchema.lanrefen.ws.v1_0_0.ISdcWorkspace)entry.Value?.Clone()),
            };
        }

        /// <summary>
        /// Instance view of the versioned type constant, left out of the serialized properties.
        /// </summary>
        [Newtonsoft.Json.JsonIgnoreAttribute]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
