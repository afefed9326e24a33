/*
 * Pairs a reference to a knowledge-graph node with a required name, and defines a typed reference
 * struct for that pair. The class has one SdcNode__Ref, one string and a fixed schema type string
 * that SdcJsonType returns. SdcNodeReference__Ref keeps all its state in one "PREFIX:guid" string.
 * Its constructors build that string, and its conversions pass it unchanged to and from the
 * broader reference structs. Equality, hashing and AsGuid read only the part after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    /// <summary>
    /// GENERATED
    /// </summary>
    [JsonObject]
    public class SdcNodeReference : ISdcNodeReference
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.kg:NodeReference-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName   = "NodeReference";
        

        #region properties

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "reference", Required = Required.Always)]
        public SdcNode__Ref Reference { get; set; } = SdcNode__Ref.Empty;

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "name", Required = Required.Always)]
        public string Name { get; set; } = "";
        
        #endregion
        
        public SdcNodeReference()
        {
        }
        /// <summary>
        /// Both fields are immutable: a readonly struct that holds a string, and a string. This
        /// member-wise copy therefore shares nothing mutable with the source.
        /// </summary>
        public virtual object Clone() { return new SdcNodeReference()
        {
            Reference = Reference,
            Name = Name,
        };}


        #region ISdcSerializable implementation
        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType { get => SdcStaticJsonType; }
        #endregion

    }

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcNodeReference__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcNodeReference__Ref : ISdc__Ref
    {
        public const string Knuckle = "NODEREFERENCE";
        
        /// <summary>
        /// Casts from a broader reference are explicit because the prefix is never checked. The
        /// source text is passed through, and if it already has a colon it keeps its own prefix:
        /// "NODE:g" stays "NODE:g".
        /// </summary>
        public static explicit operator SdcNodeReference__Ref(SdcBusinessEntity__Ref source) { return new SdcNodeReference__Ref(source.AsString); }
        public static implicit operator SdcBusinessEntity__Ref(SdcNodeReference__Ref source) { return new SdcBusinessEntity__Ref(source.AsString); }
        public static explicit operator SdcNodeReference__Ref(SdcBusinessEntityAbstract__Ref source) { return new SdcNodeReference__Ref(source.AsString); }
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcNodeReference__Ref source) { return new SdcBusinessEntityAbstract__Ref(source.AsString); }
        public static explicit operator SdcNodeReference__Ref(Sdc__Ref source) { return new SdcNodeReference__Ref(source.AsString); }
        public static implicit operator Sdc__Ref(SdcNodeReference__Ref source) { return new Sdc__Ref(source.AsString); }

        /// <summary>
        /// Only text with no colon gets the prefix, so "abc" becomes "NODEREFERENCE:abc". A null
        /// value throws NullReferenceException at Contains.
        /// </summary>
        public SdcNodeReference__Ref(string value) { AsString = value.Contains(":") ? value : ("NODEREFERENCE" + ":" + value); }
        public SdcNodeReference__Ref(Guid source) { AsString = "NODEREFERENCE" + ":" + source.ToString(); }
        public SdcNodeReference__Ref() : this(Guid.NewGuid()) { }

        public string AsString { get; init; }
        
        [JsonIgnore]
        public Guid AsGuid { get => Guid.Parse(GuidString); }

        public string GuidString { get => AsString.Split(':').Last(); }

        public override string ToString() { return AsString; }

        /// <summary>
        /// Only the text after the last colon is compared, ordinally. So "NODE:g" and
        /// "NODEREFERENCE:g" are equal, but the same GUID written in upper case and in lower case
        /// is not.
        /// </summary>
        public static bool operator ==(SdcNodeReference__Ref lhs, SdcNodeReference__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator !=(SdcNodeReference__Ref lhs, SdcNodeReference__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcNodeReference__Ref other) => (GuidString == other.GuidString);
        public override bool Equals(object obj) => (obj is SdcNodeReference__Ref Sdc__Ref) ? Equals(Sdc__Ref) : false;
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcNodeReference__Ref Empty = new SdcNodeReference__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcNodeReference);
    }
}
