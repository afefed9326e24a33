namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    using global::System;
    using global::System.Linq;
    using global::System.Collections.Generic;
    using global::Newtonsoft.Json;
    using global::BelleZa.SdcSchema.lanrefen.Generic;
    using global::BelleZa.SdcSchema.lanrefen.generated;

    /// <summary>
    /// A node that has an identifier, with which to bind some other software event, but otherwise has no real assigned function.
    /// </summary>
    [JsonObject]
    public class SdcPinNode : ISdcPinNode, ISdcNode, ISdcSerializable, ICloneable
    {
        /// <summary>
        /// This is the unique type identifier of this class of object.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.sg:PinNode-1.0.0";

        /// <summary>
        /// This is the unique type identifier of this class of object.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "PinNode";

        /// <summary>
        /// Placeholder text for accessibility purposes.
        /// </summary>
        [JsonProperty("text", Required = Required.Always)]
        public lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref Text { get; set; } = lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref.Empty;

        /// <summary>
        /// The name of this object.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// The child nodes of this node.
        /// </summary>
        [JsonProperty("children", NullValueHandling = NullValueHandling.Ignore)]
        public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();

        /// <summary>
        /// The properties of this object.
        /// </summary>
        [JsonProperty("properties", NullValueHandling = NullValueHandling.Ignore)]
        public List<SdcProperty__Ref> Properties { get; set; } = new List<SdcProperty__Ref>();

        /// <summary>
        /// C# requires one default constructor, initializing the properties with default value objects.
        /// </summary>
        public SdcPinNode()
        {
            // This construction method intentionally left blank.
        }

        /// <summary>
        /// Make a copy of this object and all sub-objects.
        /// </summary>
        /// <returns>A clone of this object.</returns>
        public virtual object Clone()
        {
            // Text is a readonly struct, so assigning it copies the reference. The ToList calls
            // create new lists holding the same struct values, so adding to or removing from the
            // clone's lists leaves the original's lists unchanged.
            return new SdcPinNode
            {
                Text = this.Text, // Handles the clone for non-initialized "Singular" references, as in type __ref; copy Id, Type
                Name = this.Name,
                Children = this.Children.ToList(),
                Properties = this.Properties.ToList(),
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
