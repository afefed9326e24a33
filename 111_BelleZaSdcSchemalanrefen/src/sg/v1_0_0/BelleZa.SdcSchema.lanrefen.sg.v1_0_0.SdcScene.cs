namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    using global::System;
    using global::System.Linq;
    using global::System.Collections.Generic;
    using global::Newtonsoft.Json;
    using global::BelleZa.SdcSchema.lanrefen.Generic;
    using global::BelleZa.SdcSchema.lanrefen.generated;

    /// <summary>
    /// A scene is a singular scene graph of an entity, or multiple entities in a SignalGraph application.
    /// </summary>
    [JsonObject]
    public class SdcScene : ISdcScene, ISdcSerializable, ICloneable
    {
        /// <summary>
        /// This is the unique type identifier of this class of object.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.sg:Scene-1.0.0";

        /// <summary>
        /// This is the unique type identifier of this class of object.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "Scene";

        /// <summary>
        /// The name of this object.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// A reference to the default root node in this scene.
        /// </summary>
        [JsonProperty("root", Required = Required.Always)]
        public SdcNode__Ref Root { get; set; } = SdcNode__Ref.Empty;

        /// <summary>
        /// The nodes in this scene.
        /// </summary>
        [JsonProperty("nodes")]
        public Dictionary<string, ISdcNode> Nodes { get; set; } = new Dictionary<string, ISdcNode>();

        /// <summary>
        /// The properties in this scene.
        /// </summary>
        [JsonProperty("properties")]
        public Dictionary<string, ISdcProperty> Properties { get; set; } = new Dictionary<string, ISdcProperty>();

        /// <summary>
        /// C# requires one default constructor, initializing the properties with default value objects.
        /// </summary>
        public SdcScene()
        {
            // This construction method intentionally left blank.
        }

        /// <summary>
        /// Make a copy of this object and all sub-objects.
        /// </summary>
        /// <returns>A clone of this object.</returns>
        public virtual object Clone()
        {
            // The dictionaries are new, but the node and property objects in them are the same
            // instances as in the original, so changing a node through the clone also changes the
            // original's node. Root is a struct, so it is copied by value.
            return new SdcScene
            {
                Name = this.Name,
                Root = this.Root, // Handles the clone for non-initialized "Singular" references, as in type __ref; copy Id, Type
                Nodes = this.Nodes.ToDictionary(entry => entry.Key, entry => entry.Value),
                Properties = this.Properties.ToDictionary(entry => entry.Key, entry => entry.Value),
            };
        }

        /// <summary>
        /// This allows the C# type to provide its own type information to the conversion methods
        /// built into BelleZa.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }

    } // end class
} // end namespace
