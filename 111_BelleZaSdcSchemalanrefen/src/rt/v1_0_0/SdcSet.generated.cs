/*
 * Holds a set, the universe of a dimension, with named subsets, a required name, an optional index
 * and a required link to a set it belongs to. Two reference structs cover abstract sets and base
 * sets. Cloning copies the subset map into a new dictionary that shares the subset objects, has
 * the index clone itself when one is present, and copies the name and the link value. Both
 * reference structs convert only with the generic reference by re-wrapping AsString, and compare
 * by the text after the last colon.
 */
namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    #pragma warning disable //Disable file-wide to eliminate duplication of warning issued in base classes
    
    using System;
    using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using lanrefen = BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
    
    /// <summary>
    /// Details of the universe of a dimension
    /// </summary>
    [Newtonsoft.Json.JsonObjectAttribute]
    public class SdcSet : ISdcSet
    {
        /// <summary>
        /// The tag that SdcJsonType returns for every instance.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.rt:Set-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Set";
        
        /// <summary>
        /// Mapping parts of this set to their respective subsets
        /// </summary>
        [JsonProperty("subsets")]
        public Dictionary<string, lanrefen.rt.v1_0_0.ISdcSetBase> Subsets { get; set; } = new Dictionary<string, lanrefen.rt.v1_0_0.ISdcSetBase>();
        
        /// <summary>
        /// Name of a SDC object
        /// </summary>
        [JsonProperty("name")]
        [JsonRequired]
        public string Name { get; set; } = "";
        
        /// <summary>
        /// Optional: NullValueHandling.Ignore leaves the "index" key out of written JSON when Index
        /// is null. Clone keeps null as null through the null-conditional call; otherwise it casts
        /// the result of the index's own Clone back to the index type.
        /// </summary>
        [JsonProperty("index", NullValueHandling=NullValueHandling.Ignore)]
        public lanrefen.rt.v1_0_0.ISdcIndexAbstract? Index { get; set; }
        
        /// <summary>
        /// Inclusion relationship to another set, on which this set may depend or specialize.  Set to empty to remove the inclusion relationship to another set.
        /// </summary>
        [JsonProperty("isSubsetOf")]
        [JsonRequired]
        public lanrefen.rt.v1_0_0.SdcSet__Ref IsSubsetOf { get; set; } = lanrefen.rt.v1_0_0.SdcSet__Ref.Empty;
        
        /// <summary>
        /// Starts with no subsets, an empty Name, no Index and IsSubsetOf set to the Empty set
        /// reference. IsSubsetOf is still written even at Empty, because it is required.
        /// </summary>
        public SdcSet()
        {
        }
        
		/// <summary>
		/// Create a copy of this object
		/// </summary>
        public virtual object Clone() => new SdcSet()
        {
            Index = (lanrefen.rt.v1_0_0.ISdcIndexAbstract)this.Index?.Clone(),
            Subsets = this.Subsets.ToDictionary(entry => entry.Key, entry => entry.Value),
            Name = this.Name,
            IsSubsetOf = this.IsSubsetOf
        };
        
        /// <summary>
        /// Returns the fixed tag for every instance and is not written to JSON.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
    
    /// <summary>
    /// Reference to an abstract set. Its only conversions are with the generic reference.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSetAbstract__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSetAbstract__Ref : ISdc__Ref
    {
        public const string Knuckle = "SETABSTRACT";
        
        public static readonly Type TypeReferredTo = typeof(lanrefen.rt.v1_0_0.ISdcSetAbstract);
        
        public static SdcSetAbstract__Ref Empty = new SdcSetAbstract__Ref(System.Guid.Empty);
        
        /// <summary>
        /// Explicit because the generic text is kept whole when it holds a colon, so the prefix
        /// need not be SETABSTRACT.
        /// </summary>
        public static explicit operator SdcSetAbstract__Ref(lanrefen.generated.Sdc__Ref source)
        {
            return new SdcSetAbstract__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.generated.Sdc__Ref(SdcSetAbstract__Ref source)
        {
            return new lanrefen.generated.Sdc__Ref(source.AsString);
        }
        
        /// <summary>
        /// Prefixes colon-free text, so "s" becomes "SETABSTRACT:s"; text with a colon is kept as
        /// given.
        /// </summary>
        public SdcSetAbstract__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = "SETABSTRACT:" + value;
            }
        }
        
        public SdcSetAbstract__Ref(System.Guid source)
        {
            AsString = "SETABSTRACT:" + source.ToString();
        }
        
        /// <summary>
        /// A fresh GUID on each call.
        /// </summary>
        public SdcSetAbstract__Ref()
            : this(System.Guid.NewGuid())
        {
        }
        
        public string AsString { get; init; }
        
        /// <summary>
        /// Guid.Parse throws FormatException when the last segment, such as "s", is not a GUID.
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);
        
        public string GuidString => AsString.Split(':').Last();
        
        public override string ToString() => AsString;
        
        /// <summary>
        /// Compares the last segment only, so an abstract reference built from text prefixed
        /// SETBASE equals one prefixed SETABSTRACT that has the same last segment.
        /// </summary>
        public static bool operator==(SdcSetAbstract__Ref lhs, SdcSetAbstract__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        public static bool operator!=(SdcSetAbstract__Ref lhs, SdcSetAbstract__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcSetAbstract__Ref other) => this.GuidString == other.GuidString;
        
        public override bool Equals(object obj) => obj is SdcSetAbstract__Ref o ? this.Equals(o) : false;
        
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() => this.GuidString.GetHashCode();
    }
    
    /// <summary>
    /// Reference to a base set, and the type of SdcSetReference.Set. It converts only with the
    /// generic reference.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSetBase__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSetBase__Ref : ISdc__Ref
    {
        public const string Knuckle = "SETBASE";
        
        public static readonly Type TypeReferredTo = typeof(lanrefen.rt.v1_0_0.ISdcSetBase);
        
        public static SdcSetBase__Ref Empty = new SdcSetBase__Ref(System.Guid.Empty);
        
        public static explicit operator SdcSetBase__Ref(lanrefen.generated.Sdc__Ref source)
        {
            return new SdcSetBase__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.generated.Sdc__Ref(SdcSetBase__Ref source)
        {
            return new lanrefen.generated.Sdc__Ref(source.AsString);
        }
        
        /// <summary>
        /// Same prefix rule with SETBASE: "s" becomes "SETBASE:s", and "X:s" is kept unchanged.
        /// </summary>
        public SdcSetBase__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = "SETBASE:" + value;
            }
        }
        
        public SdcSetBase__Ref(System.Guid source)
        {
            AsString = "SETBASE:" + source.ToString();
        }
        
        /// <summary>
        /// Each call draws a new GUID for a distinct identity.
        /// </summary>
        public SdcSetBase__Ref()
            : this(System.Guid.NewGuid())
        {
        }
        
        public string AsString { get; init; }
        
        [JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);
        
        /// <summary>
        /// The last colon-separated piece, which equality, hashing and AsGuid all use.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();
        
        public override string ToString() => AsString;
        
        public static bool operator==(SdcSetBase__Ref lhs, SdcSetBase__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        public static bool operator!=(SdcSetBase__Ref lhs, SdcSetBase__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcSetBase__Ref other) => this.GuidString == other.GuidString;
        
        public override bool Equals(object obj) => obj is SdcSetBase__Ref o ? this.Equals(o) : false;
        
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() => this.GuidString.GetHashCode();
    }
}
