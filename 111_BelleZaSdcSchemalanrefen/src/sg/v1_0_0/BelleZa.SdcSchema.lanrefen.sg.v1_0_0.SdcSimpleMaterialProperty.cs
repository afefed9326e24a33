namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    using global::System;
    using global::System.Linq;
    using global::System.Collections.Generic;
    using global::Newtonsoft.Json;
    using global::BelleZa.SdcSchema.lanrefen.Generic;
    using global::BelleZa.SdcSchema.lanrefen.generated;

    /// <summary>
    /// The simple material property is the type you use if you don't want to apply a shader to your object.
    /// </summary>
    [JsonObject]
    public class SdcSimpleMaterialProperty : ISdcSimpleMaterialProperty, ISdcProperty, ISdcSerializable, ICloneable
    {
        /// <summary>
        /// This is the unique type identifier of this class of object.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.sg:SimpleMaterialProperty-1.0.0";

        /// <summary>
        /// This is the unique type identifier of this class of object.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "SimpleMaterialProperty";

        /// <summary>
        /// Contains the RGBA color of a Babylon.JS Color4.
        /// </summary>
        [JsonProperty("baseColorFactor", Required = Required.Always)]
        public lanrefen.mt.v1_0_0.ISdcVector4 BaseColorFactor { get; set; } = new lanrefen.mt.v1_0_0.SdcVector4();

        /// <summary>
        /// The name of this object.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// C# requires one default constructor, initializing the properties with default value objects.
        /// </summary>
        public SdcSimpleMaterialProperty()
        {
            // This construction method intentionally left blank.
        }

        /// <summary>
        /// Make a copy of this object and all sub-objects.
        /// </summary>
        /// <returns>A clone of this object.</returns>
        public virtual object Clone()
        {
            // BaseColorFactor is cloned so the copy never shares a mutable vector with this
            // object. Name is an immutable string, so assigning it is enough.
            return new SdcSimpleMaterialProperty
            {
                BaseColorFactor = (lanrefen.mt.v1_0_0.ISdcVector4)this.BaseColorFactor.Clone(),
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
