namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    using global::System;
    using global::System.Linq;
    using global::System.Collections.Generic;
    using global::Newtonsoft.Json;
    using global::BelleZa.SdcSchema.lanrefen.Generic;
    using global::BelleZa.SdcSchema.lanrefen.generated;

    /// <summary>
    /// Physical Based Rendering (PBR) material properties, specialized for materials that can be
    /// rendered by the PBR pipeline in Babylon.js.
    /// For more information and reference images, please visit:  https://doc.babylonjs.com/snippets/physically_based_rendering
    /// </summary>
    [JsonObject]
    public class SdcPBRMaterialProperty : ISdcPBRMaterialProperty, ISdcProperty, ISdcSerializable, ICloneable
    {
        /// <summary>
        /// This is the unique type identifier of this class of object.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.sg:PBRMaterialProperty-1.0.0";

        /// <summary>
        /// This is the unique type identifier of this class of object.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "PBRMaterialProperty";

        /// <summary>
        /// Contains the RGBA color of a Babylon.JS Color4.
        /// </summary>
        [JsonProperty("baseColorFactor", Required = Required.Always)]
        public lanrefen.mt.v1_0_0.ISdcVector4 BaseColorFactor { get; set; } = new lanrefen.mt.v1_0_0.SdcVector4();

        /// <summary>
        /// Contains the RGB color of a Babylon.JS Color3.
        /// </summary>
        [JsonProperty("emissiveFactor", Required = Required.Always)]
        public lanrefen.mt.v1_0_0.ISdcVector4 EmissiveFactor { get; set; } = new lanrefen.mt.v1_0_0.SdcVector4();

        /// <summary>
        /// The algorithm used for blending the alpha pixel.
        /// </summary>
        [JsonProperty("alphaMode")]
        public SdcEnum_AlphaMode__SdcPBRMaterialProperty? AlphaMode { get; set; } = SdcEnum_AlphaMode__SdcPBRMaterialProperty.Opaque;

        /// <summary>
        /// Sets the alpha value below which a fragment fails the depth test.
        /// </summary>
        [JsonProperty("alphaCutoff", NullValueHandling = NullValueHandling.Ignore)]
        public double? AlphaCutoff { get; set; } = 0.0;

        /// <summary>
        /// The name of this object.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// C# requires one default constructor, initializing the properties with default value objects.
        /// </summary>
        public SdcPBRMaterialProperty()
        {
            // This construction method intentionally left blank.
        }

        /// <summary>
        /// Make a copy of this object and all sub-objects.
        /// </summary>
        /// <returns>A clone of this object.</returns>
        public virtual object Clone()
        {
            // BaseColorFactor and EmissiveFactor are cloned so the copy never shares a mutable
            // vector with this object. The other members are value types, nullable value types or
            // an immutable string, so assigning them already gives an independent copy.
            return new SdcPBRMaterialProperty
            {
                BaseColorFactor = (lanrefen.mt.v1_0_0.ISdcVector4)this.BaseColorFactor.Clone(),
                MetallicFactor = this.MetallicFactor,
                RoughnessFactor = this.RoughnessFactor,
                EmissiveFactor = (lanrefen.mt.v1_0_0.ISdcVector4)this.EmissiveFactor.Clone(),
                AlphaMode = this.AlphaMode,
                AlphaCutoff = this.AlphaCutoff,
                DoubleSided = this.DoubleSided,
                Unlit = this.Unlit,
                Name = this.Name,
            };
        }

        /// <summary>
        /// The metallic value of the PBR material, which is usually actual ('real world') metal
        /// (when no map is defined) or a metallic factor that multiplies this.metallicMap if one is defined.
        /// </summary>
        [JsonProperty("metallicFactor", Required = Required.Always)]
        public double MetallicFactor { get; set; }

        /// <summary>
        /// The roughness value of the PBR material which can be defined by a single value or if
        ///  a this.roughnessMap is defined a value used to scale the this.roughnessMap values.
        /// </summary>
        [JsonProperty("roughnessFactor", Required = Required.Always)]
        public double RoughnessFactor { get; set; }

        /// <summary>
        /// Controls whether the material is rendered for both sides of each triangle that makes
        /// up the mesh or just the side the triangle's face that is pointed towards the camera.
        /// </summary>
        [JsonProperty("doubleSided", Required = Required.Always)]
        public bool DoubleSided { get; set; }

        /// <summary>
        /// Indicates the lighting engine should not compute lighting effects.
        /// </summary>
        [JsonProperty("unlit", Required = Required.Always)]
        public bool Unlit { get; set; }

        /// <summary>
        /// This allows the C# type to provide its own type information to the conversion methods
        /// built into BelleZa.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }

    } // end class
} // end namespace
