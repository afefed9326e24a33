namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    using global::System;
    using global::System.Linq;
    using global::System.Collections.Generic;
    using global::Newtonsoft.Json;
    using global::BelleZa.SdcSchema.lanrefen.Generic;
    using global::BelleZa.SdcSchema.lanrefen.generated;

    /// <summary>
    /// A simpler version of the ShaderMaterialProperty that just uses a pair of booleans to indicate whether an object is 'selected' or 'highlighted'.
    /// This will tell the SignalGraph whether an object may not be 'picked' by the ray ('selectable'), or cause it to show up differently ('highlighted').
    /// Client programmers may give specific instructions to 3D rendering engines in specific applications as to how these visual cues should present.
    /// </summary>
    [JsonObject]
    public class SdcSelectedHighlightProperty : ISdcSelectedHighlightProperty, ISdcProperty, ISdcSerializable, ICloneable
    {
        /// <summary>
        /// This is the unique type identifier of this class of object.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.sg:SelectedHighlightProperty-1.0.0";

        /// <summary>
        /// This is the unique type identifier of this class of object.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "SelectedHighlightProperty";

        /// <summary>
        /// Indicates whether this SignalGraph object is 'picked' by a ray.
        /// </summary>
        [JsonProperty("selected", Required = Required.Always)]
        public bool Selected { get; set; }

        /// <summary>
        /// Indicates whether this SignalGraph object is 'highlighted'.
        /// </summary>
        [JsonProperty("highlighted", Required = Required.Always)]
        public bool Highlighted { get; set; }

        /// <summary>
        /// The name of this object.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// C# requires one default constructor, initializing the properties with default value objects.
        /// </summary>
        public SdcSelectedHighlightProperty()
        {
            // This construction method intentionally left blank.
        }

        /// <summary>
        /// Make a copy of this object and all sub-objects.
        /// </summary>
        /// <returns>A clone of this object.</returns>
        public virtual object Clone()
        {
            // All three members are a bool or an immutable string, so a memberwise copy gives a
            // fully independent object.
            return new SdcSelectedHighlightProperty
            {
                Selected = this.Selected,
                Highlighted = this.Highlighted,
                Name = this.Name,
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
