using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    /// <summary>
    /// Typed reference to a magazine, stored as a "MAGAZINE:&lt;guid&gt;" string. Conversions to
    /// wider reference kinds are implicit and keep the string unchanged; conversions from them are
    /// explicit because nothing checks that the source actually names a magazine.
    /// </summary>
#if false // another copy of SdcMagazine__Ref: lanrefen.vm.SdcMagazine-1.0.0.gen.cs is built
    [System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcMagazine__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public struct @SdcMagazine__Ref: BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary>
        /// Prefix placed before the GUID when a reference is built from a bare value or a Guid.
        /// </summary>
        public const string Knuckle = "MAGAZINE";
        /// <summary>
        /// The prefix of the source is kept as is, so the result may carry a prefix other than
        /// "MAGAZINE" if the source named another kind.
        /// </summary>
        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHardware__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(source.AsString);

        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHardware__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHardware__Ref(source.AsString);

        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcAbstractHardware__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(source.AsString);

        public static implicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcAbstractHardware__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcAbstractHardware__Ref(source.AsString);

        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(source.AsString);

        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref(source.AsString);

        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(source.AsString);

        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(source.AsString);

        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(source.AsString);

        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(source.AsString);

        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref(source.AsString);

        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

        /// <summary>
        /// A value containing any colon is taken verbatim, prefix and all. A value without one gets
        /// the "MAGAZINE:" prefix, so "abc" becomes "MAGAZINE:abc". A null value throws on
        /// Contains.
        /// </summary>
        public @SdcMagazine__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = "MAGAZINE:" + value;
            }
        }

        /// <summary>
        /// Example: Guid.Empty gives "MAGAZINE:00000000-0000-0000-0000-000000000000".
        /// </summary>
        public @SdcMagazine__Ref(System.Guid source)
        {
            AsString = "MAGAZINE:" + source.ToString();
        }

        /// <summary>
        /// A parameterless construction gets a fresh random GUID. A default(struct) value bypasses
        /// this and leaves AsString null, so GuidString and the comparisons below would throw.
        /// </summary>
        public @SdcMagazine__Ref() : this(System.Guid.NewGuid()) { }

        [Newtonsoft.Json.JsonIgnore]
        public string AsString { get; init; }

        /// <summary>
        /// Throws FormatException when the text after the last colon is not a GUID, for example
        /// when the string constructor received something else.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);

        /// <summary>
        /// Takes the part after the last colon, so "MAGAZINE:x" and "HARDWARE:x" yield the same
        /// "x".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Equality and hashing look only at the GUID part, so two references with different
        /// prefixes but the same GUID compare equal and hash alike.
        /// </summary>
        public static bool operator ==(SdcMagazine__Ref lhs, SdcMagazine__Ref rhs) => lhs.GuidString == rhs.GuidString;

        public static bool operator !=(SdcMagazine__Ref lhs, SdcMagazine__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcMagazine__Ref other) => this.GuidString == other.GuidString;

        public override bool Equals(object? obj) => obj is SdcMagazine__Ref t && Equals(t);

        public override int GetHashCode() => this.GuidString.GetHashCode();

        /// <summary>
        /// Reference with the all-zero GUID, used as the default for unset reference properties.
        /// The field is not readonly, so assigning it changes the default for every later use.
        /// </summary>
        public static SdcMagazine__Ref Empty = new SdcMagazine__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcMagazine);
    }

    /// <summary>
    /// An abstract part or product that represents a magazine with cartridges
    /// </summary>
#endif
    [Newtonsoft.Json.JsonObject]
    public class @SdcMagazine: ISdcMagazine
    {
        /// <summary>
        /// Used to communicate the type-string for serialization.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:Magazine-1.0.0";

        /// <summary>
        /// Used to communicate the type-name for serialization.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Magazine";

        /// <summary>
        /// Untyped view of MagazineRef through its implicit conversion to Sdc__Ref.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref { get { return (Sdc__Ref)MagazineRef; } }

        /// <summary>
        /// Magazine -references are a kind of convenience to provide 
        /// compile time type checking. They are just a guid with a type 
        /// used to distinguish from other identifiers. Users are not expected
        /// to modify the _id field.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("_id")]
        public @SdcMagazine__Ref MagazineRef { get; set; } = SdcMagazine__Ref.Empty;

        /// <summary>
        /// The number of ports available on the magazine
        /// </summary>
        [Newtonsoft.Json.JsonProperty("portCount", Required = Newtonsoft.Json.Required.Always)]
        public short PortCount { get; set; }

        /// <summary>
        /// Reference to the collision graph for this magazine
        /// 
        /// A magazine needs a kinematic graph, scene graph, and collision graph.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("collisionGraph", Required = Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref CollisionGraph { get; set; } = BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref.Empty;

        /// <summary>
        /// Reference to the kinematic graph for this magazine
        /// 
        /// A magazine needs a kinematic graph, scene graph, and collision graph.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("kinematicGraph", Required = Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref KinematicGraph { get; set; } = BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref.Empty;

        /// <summary>
        /// Reference to the scene graph for this magazine
        /// 
        /// A magazine needs a kinematic graph, scene graph, and collision graph.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("sceneGraph", Required = Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcScene__Ref SceneGraph { get; set; } = BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcScene__Ref.Empty;

        /// <summary>
        /// references to the codes for controllers that are compatible with this magazine.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("compatibleControllerTypes", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public List<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcController__Ref> CompatibleControllerTypes { get; set; } = new List<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcController__Ref>();

        /// <summary>
        /// Serialized as required, so deserialization fails if "name" is absent.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)]
        public System.String Name { get; set; } = "";

        /// <summary>
        /// Required.Default lets "attributes" be missing from JSON; the initializer then leaves it
        /// as an empty dictionary.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("attributes", Required = Newtonsoft.Json.Required.Default)]
        public Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract>();

        /// <summary>
        /// Omitted from JSON when null.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("derivedFrom", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract? DerivedFrom { get; set; } = default;

        /// <summary>
        /// parameter decalarations for this product
        /// </summary>
        [Newtonsoft.Json.JsonProperty("parameterDeclarations", Required = Newtonsoft.Json.Required.Default)]
        public Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();

        /// <summary>
        /// holds any values (defaults) for the declared parameters
        /// </summary>
        [Newtonsoft.Json.JsonProperty("parameterValues", Required = Newtonsoft.Json.Required.Default)]
        public Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterValues { get; set; } = new Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();

        /// <summary>
        /// This collection holds child-ports on this entity that have been configured.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("ports")]
        public Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort> Ports { get; set; } = new Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort>();

        /// <summary>
        /// Dictionaries and the controller list are copied into new containers, but their element
        /// objects are shared with the original. Only DerivedFrom is cloned in depth. References
        /// are structs, so they are copied by value.
        /// </summary>
        public virtual object Clone()
        {
            // The clone keeps the same MagazineRef, so it compares equal by id to the source.
            return new SdcMagazine
            {
                MagazineRef = this.MagazineRef,
                PortCount = this.PortCount,
                CollisionGraph = this.CollisionGraph,
                KinematicGraph = this.KinematicGraph,
                SceneGraph = this.SceneGraph,
                CompatibleControllerTypes = this.CompatibleControllerTypes.ToList(),
                Name = this.Name,
                Attributes = this.Attributes.ToDictionary((entry) => entry.Key, (entry) => entry.Value),
                DerivedFrom = this.DerivedFrom != null ? (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract)this.DerivedFrom.Clone() : null,
                ParameterDeclarations = this.ParameterDeclarations.ToDictionary((entry) => entry.Key, (entry) => entry.Value),
                ParameterValues = this.ParameterValues.ToDictionary((entry) => entry.Key, (entry) => entry.Value),
                Ports = this.Ports.ToDictionary((entry) => entry.Key, (entry) => entry.Value),
            };
        }

        /// <summary>
        /// Instance access to the constant type string used for serialization.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
