/*
 * Defines a JSON-serialized additive manufacturing workspace record and a string-backed reference
 * struct that points to workspaces by id. The class keeps required text fields, a machine
 * reference, a thumbnail and keyed dictionaries, and Clone copies it. The reference stores
 * "PREFIX:id" text, passes that text unchanged through casts to and from broader reference types,
 * and compares references only by the part after the last colon.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.ws.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.art.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0
{
    /// <summary>
    /// Members marked Required.Always make Newtonsoft deserialization fail when their key is
    /// missing or null, so those members start as empty strings or fresh objects rather than null.
    /// </summary>
    [Newtonsoft.Json.JsonObject()]
    public class SdcAdditiveManufacturingWorkspace : ISdcAdditiveManufacturingWorkspace, BelleZa.SdcSchema.lanrefen.ws.v1_0_0.ISdcWorkspace, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable
    {
        public const string SdcStaticJsonType = "lanrefen.ws.am:AdditiveManufacturingWorkspace-1.0.0";
    
        /// <summary>
        /// Excluded from JSON, so the type tag is readable by callers but never written as a
        /// property of its own.
        /// </summary>
        [JsonIgnore()]
        public string SdcJsonType
        {
            get
            {
                return SdcStaticJsonType;
            }
        }

        public const string SdcBareTypeName = "AdditiveManufacturingWorkspace";

        [Newtonsoft.Json.JsonProperty("machine", Required = Newtonsoft.Json.Required.Always)]
        public SdcAdditiveMachine__Ref Machine { get; set; } = SdcAdditiveMachine__Ref.Empty;

        /// <summary>
        /// Required.Default lets this key be absent from the JSON, and the empty dictionary from
        /// the initializer is then kept.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("manifests", Required = Newtonsoft.Json.Required.Default)]
        public System.Collections.Generic.Dictionary<string, SdcManifest__Ref> Manifests { get; set; } = new System.Collections.Generic.Dictionary<string, SdcManifest__Ref>();

        [Newtonsoft.Json.JsonProperty("results", Required = Newtonsoft.Json.Required.Default)]
        public System.Collections.Generic.Dictionary<string, ISdcSimulationResults> Results { get; set; } = new System.Collections.Generic.Dictionary<string, ISdcSimulationResults>();

        [Newtonsoft.Json.JsonProperty("description", Required = Newtonsoft.Json.Required.Always)]
        public string Description { get; set; } = "";

        [Newtonsoft.Json.JsonProperty("thumbnail", Required = Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcThumbnailObject Thumbnail { get; set; } = new BelleZa.SdcSchema.lanrefen.art.v1_0_0.SdcThumbnailObject();

        [Newtonsoft.Json.JsonProperty("creator", Required = Newtonsoft.Json.Required.Always)]
        public string Creator { get; set; } = "";

        [Newtonsoft.Json.JsonProperty("collaborators", Required = Newtonsoft.Json.Required.Default)]
        public System.Collections.Generic.Dictionary<string, ISdcDateTime> Collaborators { get; set; } = new System.Collections.Generic.Dictionary<string, ISdcDateTime>();

        [Newtonsoft.Json.JsonProperty("comments", Required = Newtonsoft.Json.Required.Default)]
        public System.Collections.Generic.Dictionary<string, ISdcComment> Comments { get; set; } = new System.Collections.Generic.Dictionary<string, ISdcComment>();

        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)]
        public string Name { get; set; } = "";

        //
        // Summary:
        //     Returns a copy of the current SDC.
        public virtual object Clone()
        {
            // Each dictionary gets a new container holding the same value objects: if Manifests
            // holds "a" → r1, adding a key to the copy leaves the original unchanged, but changes
            // made inside r1 show in both. ToDictionary builds the copy with the default key
            // comparer.
            return new SdcAdditiveManufacturingWorkspace()
            {
                Machine = this.Machine,
                Manifests = this.Manifests.ToDictionary(entry => entry.Key, entry => entry.Value),
                Results = this.Results.ToDictionary(entry => entry.Key, entry => entry.Value),
                Description = this.Description,
                Thumbnail = (BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcThumbnailObject)(this.Thumbnail.Clone()),
                Creator = this.Creator,
                Collaborators = this.Collaborators.ToDictionary(entry => entry.Key, entry => entry.Value),
                Comments = this.Comments.ToDictionary(entry => entry.Key, entry => entry.Value),
                Name = this.Name,
            };
        }
    }


    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcAdditiveManufacturingWorkspace__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcAdditiveManufacturingWorkspace__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary>
        /// Same text as the prefix that the constructors below put before a bare id.
        /// </summary>
        public const string Knuckle = "ADDITIVEMANUFACTURINGWORKSPACE";
        /// <summary>
        /// Narrowing casts send the source text through the string constructor, so text that holds
        /// a colon keeps its own prefix: "X:7" stays "X:7".
        /// </summary>
        public static explicit operator SdcAdditiveManufacturingWorkspace__Ref(SdcWorkspace__Ref source)
        {
            return new SdcAdditiveManufacturingWorkspace__Ref(source.AsString);
        }

        /// <summary>
        /// Widening conversions are implicit and hand over the same AsString text.
        /// </summary>
        public static implicit operator SdcWorkspace__Ref(SdcAdditiveManufacturingWorkspace__Ref source)
        {
            return new SdcWorkspace__Ref(source.AsString);
        }

        public static explicit operator SdcAdditiveManufacturingWorkspace__Ref(SdcBusinessEntity__Ref source)
        {
            return new SdcAdditiveManufacturingWorkspace__Ref(source.AsString);
        }

        public static implicit operator SdcBusinessEntity__Ref(SdcAdditiveManufacturingWorkspace__Ref source)
        {
            return new SdcBusinessEntity__Ref(source.AsString);
        }

        public static explicit operator SdcAdditiveManufacturingWorkspace__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcAdditiveManufacturingWorkspace__Ref(source.AsString);
        }

        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcAdditiveManufacturingWorkspace__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcAdditiveManufacturingWorkspace__Ref(Sdc__Ref source)
        {
            return new SdcAdditiveManufacturingWorkspace__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcAdditiveManufacturingWorkspace__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


        /// <summary>
        /// Text containing any colon is stored as given; colon-free text is taken as a bare id, so
        /// "42" becomes "ADDITIVEMANUFACTURINGWORKSPACE:42". A null value throws at Contains.
        /// </summary>
        public SdcAdditiveManufacturingWorkspace__Ref(string value)
        {
            if (value.Contains(":"))
            {
                this.AsString = value;
            }
            else
            {
                this.AsString = "ADDITIVEMANUFACTURINGWORKSPACE:" + value;
            }
        }

        public SdcAdditiveManufacturingWorkspace__Ref(System.Guid source)
        {
            this.AsString = "ADDITIVEMANUFACTURINGWORKSPACE:" + source.ToString();
        }

        public SdcAdditiveManufacturingWorkspace__Ref()
            : this(System.Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [Newtonsoft.Json.JsonIgnore()]
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);

        /// <summary>
        /// Uses the segment after the last colon, so "A:B:c" yields "c", and text with no colon is
        /// returned whole.
        /// </summary>
        public string GuidString => this.AsString.Split(':').Last();

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// Equality and hashing both use only GuidString, so "X:7" and "Y:7" are equal and hash
        /// alike, which keeps dictionary lookups consistent with Equals.
        /// </summary>
        public static bool operator ==(SdcAdditiveManufacturingWorkspace__Ref lhs, SdcAdditiveManufacturingWorkspace__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcAdditiveManufacturingWorkspace__Ref lhs, SdcAdditiveManufacturingWorkspace__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcAdditiveManufacturingWorkspace__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        public override bool Equals(object obj)
        {
            if (obj is SdcAdditiveManufacturingWorkspace__Ref SdcAdditiveMan_workspace_refObj)
            {
                return this.Equals(SdcAdditiveMan_workspace_refObj);
            }
            return false;
        }

        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }

        /// <summary>
        /// Built from Guid.Empty; by the equality above it matches any reference whose last segment
        /// is that same Guid text.
        /// </summary>
        public static SdcAdditiveManufacturingWorkspace__Ref Empty = new SdcAdditiveManufacturingWorkspace__Ref(System.Guid.Empty);
        public readonly static System.Type TypeReferredTo = typeof(SdcAdditiveManufacturingWorkspace);
    }
}
