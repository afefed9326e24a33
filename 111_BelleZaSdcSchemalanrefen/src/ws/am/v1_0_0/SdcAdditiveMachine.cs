/*
 * Defines an additive machine as a JSON object and a reference struct that points to one by text
 * of the form "ADDITIVEMACHINE:id". The machine holds named dictionaries (instances, attributes,
 * parameter declarations and values, ports), a required name and an optional derivation. The
 * reference struct compares and hashes by the text after the last colon. It converts implicitly to
 * the assembly, component, has-ports and base reference types, and explicitly back from them,
 * carrying AsString across.
 */
namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using Newtonsoft.Json;
    using BelleZa.SdcSchema;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

    [JsonObject]
    public class SdcAdditiveMachine : ISdcAdditiveMachine
    {
        public SdcAdditiveMachine()
        {
        }

        /// <summary>
        /// Starts empty, as do the other dictionaries, so a machine built in code can take entries
        /// at once.
        /// </summary>
        [JsonProperty("instances")]
        public Dictionary<System.String, ISdcComponentInstance> Instances { get; set; } = new Dictionary<System.String, ISdcComponentInstance>();

        /// <summary>
        /// Required.Always makes Json.NET fail deserialization when "name" is absent or null; the
        /// empty default only matters for machines built in code.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public System.String Name { get; set; } = "";

        [JsonProperty("attributes")]
        public Dictionary<System.String, ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<System.String, ISdcBusinessEntityAbstract>();

        /// <summary>
        /// Left out of the JSON when null; the null! default lets the non-nullable property start
        /// without a value.
        /// </summary>
        [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDerivedFromAbstract DerivedFrom { get; set; } = null!;

        [JsonProperty("parameterDeclarations")]
        public Dictionary<System.String, ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new Dictionary<System.String, ISdcDataObjectAbstract>();

        [JsonProperty("parameterValues")]
        public Dictionary<System.String, ISdcDataObjectAbstract> ParameterValues { get; set; } = new Dictionary<System.String, ISdcDataObjectAbstract>();

        [JsonProperty("ports")]
        public Dictionary<System.String, ISdcPort> Ports { get; set; } = new Dictionary<System.String, ISdcPort>();

        /// <summary>
        /// The copy gets new dictionaries with the same keys and values, so adding or removing
        /// entries on one side leaves the other alone, but the entry objects stay shared; only
        /// DerivedFrom is cloned, and a null stays null.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcAdditiveMachine
            {
                Instances = this.Instances.ToDictionary(entry => entry.Key, entry => entry.Value),
                Name = this.Name,
                Attributes = this.Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
                DerivedFrom = this.DerivedFrom != null ? (ISdcDerivedFromAbstract)this.DerivedFrom.Clone() : null!,
                ParameterDeclarations = this.ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
                ParameterValues = this.ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),
                Ports = this.Ports.ToDictionary(entry => entry.Key, entry => entry.Value)
            };
        }

        /// <summary>
        /// Returns the constant below, so every instance reports the same type tag.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ws.am:AdditiveMachine-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "AdditiveMachine";
    }

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcAdditiveMachine__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcAdditiveMachine__Ref : ISdc__Ref
    {
        /// <summary>
        /// Text with any colon is stored as given, otherwise the prefix is added: "abc" becomes
        /// "ADDITIVEMACHINE:abc" while "OTHER:abc" stays as is. A null value throws at Contains.
        /// </summary>
        public SdcAdditiveMachine__Ref(string value)
        {
            if (value.Contains(":"))
            {
                this.AsString = value;
            }
            else
            {
                this.AsString = "ADDITIVEMACHINE:" + value;
            }
        }

        public SdcAdditiveMachine__Ref(Guid source)
        {
            this.AsString = "ADDITIVEMACHINE:" + source.ToString();
        }

        /// <summary>
        /// Each call makes a fresh random id; default(SdcAdditiveMachine__Ref) skips this
        /// constructor and leaves AsString null.
        /// </summary>
        public SdcAdditiveMachine__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid
        {
            get
            {
                // Guid.Parse throws FormatException when the id part is not GUID text.
                return Guid.Parse(this.GuidString);
            }
        }

        public String GuidString
        {
            get
            {
                // Keeps the piece after the last colon: "ADDITIVEMACHINE:1234" gives "1234", and
                // text without a colon comes back whole.
                return this.AsString.Split(new char[] { ':' }).Last();
            }
        }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// The prefix plays no part, so "OTHER:x" and "ADDITIVEMACHINE:x" built through the string
        /// constructor are equal.
        /// </summary>
        public static bool operator ==(SdcAdditiveMachine__Ref lhs, SdcAdditiveMachine__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcAdditiveMachine__Ref lhs, SdcAdditiveMachine__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcAdditiveMachine__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// Any other type, including other reference structs and null, gives false even when the
        /// ids match.
        /// </summary>
        public override bool Equals(object? obj)
        {
            if (obj is SdcAdditiveMachine__Ref)
            {
                var t = (SdcAdditiveMachine__Ref)obj;
                return this.Equals(t);
            }

            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return this.GuidString.GetHashCode();
        }

        public static SdcAdditiveMachine__Ref Empty = new SdcAdditiveMachine__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcAdditiveMachine);

        /// <summary>
        /// Same text as the prefix the constructors add.
        /// </summary>
        public const string Knuckle = "ADDITIVEMACHINE";
        /// <summary>
        /// Each conversion rebuilds from AsString; coming in, a source text with a colon keeps its
        /// own prefix because the string constructor leaves it unchanged.
        /// </summary>
        public static explicit operator SdcAdditiveMachine__Ref(SdcAssembly__Ref source)
        {
            return new SdcAdditiveMachine__Ref(source.AsString);
        }
        public static implicit operator SdcAssembly__Ref(SdcAdditiveMachine__Ref source)
        {
            return new SdcAssembly__Ref(source.AsString);
        }
        public static explicit operator SdcAdditiveMachine__Ref(SdcComponent__Ref source)
        {
            return new SdcAdditiveMachine__Ref(source.AsString);
        }
        public static implicit operator SdcComponent__Ref(SdcAdditiveMachine__Ref source)
        {
            return new SdcComponent__Ref(source.AsString);
        }
        public static explicit operator SdcAdditiveMachine__Ref(SdcHasPorts__Ref source)
        {
            return new SdcAdditiveMachine__Ref(source.AsString);
        }
        public static implicit operator SdcHasPorts__Ref(SdcAdditiveMachine__Ref source)
        {
            return new SdcHasPorts__Ref(source.AsString);
        }
        public static explicit operator SdcAdditiveMachine__Ref(Sdc__Ref source)
        {
            return new SdcAdditiveMachine__Ref(source.AsString);
        }
        public static implicit operator Sdc__Ref(SdcAdditiveMachine__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
    }
}
