/*
 * Defines a typed reference to a magazine assembly, held as a "MAGAZINEASSEMBLY:<guid>" string,
 * and the JSON-serialized magazine assembly entity that carries one as its "_id". The reference
 * converts implicitly to wider reference kinds and explicitly back, passing its string through the
 * string constructor each time. Equality and hashing of references use only the text after the
 * last colon. The entity links to its owning machine assembly and holds dictionaries of port
 * numbers, instances, attributes, parameters and ports. Clone copies those containers and clones
 * the timestamp, controller-information and derived-from objects.
 */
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
    /// Newtonsoft reads and writes every value of this struct through the named JsonConverter
    /// rather than as an ordinary object with properties.
    /// </summary>
    [System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcMagazineAssembly__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct @SdcMagazineAssembly__Ref: BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary>
        /// Same text as the prefix the constructors prepend, but the constructors write the literal
        /// themselves instead of using this constant.
        /// </summary>
        public const string Knuckle = "MAGAZINEASSEMBLY";
        /// <summary>
        /// Explicit because nothing checks that the source names a magazine assembly. The source
        /// string goes through the string constructor, so a source string with a colon, such as
        /// "HARDWAREASSEMBLY:x", keeps its own prefix.
        /// </summary>
        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcHardwareAssembly__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref(source.AsString);

        /// <summary>
        /// Implicit because a magazine assembly reference is accepted wherever a hardware assembly
        /// reference is. The target is built from the same AsString.
        /// </summary>
        public static implicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcHardwareAssembly__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcHardwareAssembly__Ref(source.AsString);

        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcAssembly__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref(source.AsString);

        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcAssembly__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcAssembly__Ref(source.AsString);

        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref(source.AsString);

        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(source.AsString);

        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref(source.AsString);

        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(source.AsString);

        public static explicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref(source.AsString);

        /// <summary>
        /// The entity's Ref property uses this conversion for its untyped view.
        /// </summary>
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazineAssembly__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

        /// <summary>
        /// A value containing any colon is taken verbatim, prefix and all. Otherwise
        /// "MAGAZINEASSEMBLY:" is prepended, so "abc" becomes "MAGAZINEASSEMBLY:abc". A null value
        /// throws from Contains.
        /// </summary>
        public @SdcMagazineAssembly__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = "MAGAZINEASSEMBLY:" + value;
            }
        }

        /// <summary>
        /// Example: Guid.Empty gives "MAGAZINEASSEMBLY:00000000-0000-0000-0000-000000000000", which
        /// is the value Empty holds.
        /// </summary>
        public @SdcMagazineAssembly__Ref(System.Guid source)
        {
            AsString = "MAGAZINEASSEMBLY:" + source.ToString();
        }

        /// <summary>
        /// Calling new() with no arguments draws a random GUID. default(SdcMagazineAssembly__Ref)
        /// skips this and leaves AsString null, which makes GuidString, equality and hashing throw.
        /// </summary>
        public @SdcMagazineAssembly__Ref() : this(System.Guid.NewGuid()) { }

        /// <summary>
        /// Init-only, so the text of a reference is fixed once it is constructed, in keeping with
        /// the readonly struct.
        /// </summary>
        public string AsString { get; init; }

        /// <summary>
        /// Parses GuidString, so it throws FormatException when the text after the last colon is
        /// not a GUID, for example when the string constructor was given some other value.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);

        /// <summary>
        /// Splits on every colon and takes the last piece, so "MAGAZINEASSEMBLY:x" and
        /// "HARDWAREASSEMBLY:x" both give "x".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// References with different prefixes but the same GUID text compare equal. The string
        /// comparison is ordinal and case-sensitive, so the same GUID written in upper case and in
        /// lower case compares unequal.
        /// </summary>
        public static bool operator ==(SdcMagazineAssembly__Ref lhs, SdcMagazineAssembly__Ref rhs) => lhs.GuidString == rhs.GuidString;

        public static bool operator !=(SdcMagazineAssembly__Ref lhs, SdcMagazineAssembly__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcMagazineAssembly__Ref other) => this.GuidString == other.GuidString;

        public override bool Equals(object? obj) => obj is SdcMagazineAssembly__Ref t && Equals(t);

        /// <summary>
        /// Hashes the same GuidString that equality compares, so references that compare equal also
        /// hash alike as dictionary keys.
        /// </summary>
        public override int GetHashCode() => this.GuidString.GetHashCode();

        /// <summary>
        /// Reference with the all-zero GUID. A new entity starts with this value as its
        /// MagazineAssemblyRef.
        /// </summary>
        public static SdcMagazineAssembly__Ref Empty = new SdcMagazineAssembly__Ref(System.Guid.Empty);
        /// <summary>
        /// Links the reference type to the entity class it names.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcMagazineAssembly);
    }

    /// <summary>
    /// Application of a magazine in a machine. Magazine assemblies hold cartridge assemblies.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class @SdcMagazineAssembly: ISdcMagazineAssembly
    {
        /// <summary>
        /// Used to communicate the type-string for serialization.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:MagazineAssembly-1.0.0";

        /// <summary>
        /// Used to communicate the type-name for serialization.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "MagazineAssembly";

        /// <summary>
        /// Untyped view built through the implicit conversion to Sdc__Ref, so it carries the same
        /// string as MagazineAssemblyRef.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref { get { return (Sdc__Ref)MagazineAssemblyRef; } }

        /// <summary>
        /// MagazineAssembly -references are a kind of convenience to provide 
        /// compile time type checking. They are just a guid with a type 
        /// used to distinguish from other identifiers. Users are not expected
        /// to modify the _id field.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("_id")]
        public @SdcMagazineAssembly__Ref MagazineAssemblyRef { get; set; } = SdcMagazineAssembly__Ref.Empty;

        /// <summary>
        /// Reference to the machine assembly that owns this magazine assembly
        /// </summary>
        [Newtonsoft.Json.JsonProperty("machineAssembly", Required = Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref MachineAssembly { get; set; } = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref.Empty;

        /// <summary>
        /// Port numbers mapped by index
        /// </summary>
        [Newtonsoft.Json.JsonProperty("portNumbers", Required = Newtonsoft.Json.Required.Default)]
        public Dictionary<System.String, BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcPortPath> PortNumbers { get; set; } = new Dictionary<System.String, BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcPortPath>();

        /// <summary>
        /// Component instances keyed by string. "instances" may be missing from JSON, in which case
        /// the empty dictionary from the initializer remains.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("instances", Required = Newtonsoft.Json.Required.Default)]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComponentInstance> Instances { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComponentInstance>();

        /// <summary>
        /// Required.Always makes deserialization fail when "name" is absent or null.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)]
        public System.String Name { get; set; } = "";

        /// <summary>
        /// "attributes" may be missing from JSON, in which case this stays an empty dictionary.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("attributes", Required = Newtonsoft.Json.Required.Default)]
        public Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract>();

        /// <summary>
        /// Omitted from JSON when null. Clone copies it in depth through its own Clone.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("derivedFrom", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract? DerivedFrom { get; set; } = default;

        [Newtonsoft.Json.JsonProperty("parameterDeclarations", Required = Newtonsoft.Json.Required.Default)]
        public Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();

        [Newtonsoft.Json.JsonProperty("parameterValues", Required = Newtonsoft.Json.Required.Default)]
        public Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterValues { get; set; } = new Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();

        /// <summary>
        /// This collection holds child-ports on this entity that have been configured.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("ports")]
        public Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort> Ports { get; set; } = new Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort>();

        /// <summary>
        /// Dictionaries are copied into new containers, but their values are the same objects as in
        /// the source. DerivedFrom, both timestamps and ControllerInformation are cloned, and
        /// references and ReadOnly are copied by value. The copy keeps MagazineAssemblyRef, so it
        /// compares equal by id to the source.
        /// </summary>
        public virtual object Clone()
        {
            // The initializer assignments run after the property initializers, so each default,
            // such as the Empty reference or a fresh dictionary, is replaced by the copied value.
            return new SdcMagazineAssembly
            {
                MagazineAssemblyRef = this.MagazineAssemblyRef,
                MachineAssembly = this.MachineAssembly,
                PortNumbers = this.PortNumbers.ToDictionary((entry) => entry.Key, (entry) => entry.Value),
                CreationTimestamp = this.CreationTimestamp != null ? (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)this.CreationTimestamp.Clone() : null,
                LastModifiedTimestamp = this.LastModifiedTimestamp != null ? (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)this.LastModifiedTimestamp.Clone() : null,
                ControllerInformation = this.ControllerInformation != null ? (ISdcControllerInformation)this.ControllerInformation.Clone() : null,
                ReadOnly = this.ReadOnly,
                Instances = this.Instances.ToDictionary((entry) => entry.Key, (entry) => entry.Value),
                Name = this.Name,
                Attributes = this.Attributes.ToDictionary((entry) => entry.Key, (entry) => entry.Value),
                DerivedFrom = this.DerivedFrom != null ? (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract)this.DerivedFrom.Clone() : null,
                ParameterDeclarations = this.ParameterDeclarations.ToDictionary((entry) => entry.Key, (entry) => entry.Value),
                ParameterValues = this.ParameterValues.ToDictionary((entry) => entry.Key, (entry) => entry.Value),
                Ports = this.Ports.ToDictionary((entry) => entry.Key, (entry) => entry.Value),
            };
        }

        /// <summary>
        /// Left out of JSON when null. A JSON null met while reading is skipped, so the default
        /// stays.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("creationTimestamp", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime CreationTimestamp { get; set; } = default;

        [Newtonsoft.Json.JsonProperty("lastModifiedTimestamp", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime? LastModifiedTimestamp { get; set; } = default;

        [Newtonsoft.Json.JsonProperty("controllerInformation", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcControllerInformation? ControllerInformation { get; set; } = default;

        /// <summary>
        /// Must be present in JSON. Nothing in this class blocks changes to the other properties
        /// when the flag is true.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("readOnly", Required = Newtonsoft.Json.Required.Always)]
        public System.Boolean ReadOnly { get; set; } = false;

        /// <summary>
        /// Instance access to the constant type string, which is also kept out of JSON.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
