/*
 * Holds a single-dimension layout that consists only of a pointer to another layout, plus a
 * reference struct that points at such an object by prefixed text. The object's one field is
 * required in JSON and holds the base layout reference's Empty value until set; Clone copies that
 * readonly struct by value. The reference converts to and from the abstract layout reference and
 * the generic reference by passing AsString through its string constructor, and compares by the
 * text after the last colon.
 */
namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    #pragma warning disable //Disable file-wide to eliminate duplication of warning issued in base classes
    
    using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using lanrefen = BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
    
    /// <summary>
    /// Details of laying out a single dimension
    /// </summary>
    [Newtonsoft.Json.JsonObjectAttribute]
    public class SdcLayoutReference : ISdcLayoutReference
    {
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.rt:LayoutReference-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "LayoutReference";
        
        /// <summary>
        /// JsonRequired makes Newtonsoft reject input that lacks a "layout" property or gives it
        /// null.
        /// </summary>
        [JsonProperty("layout")]
        [JsonRequired]
        public lanrefen.rt.v1_0_0.SdcLayoutBase__Ref Layout { get; set; } = lanrefen.rt.v1_0_0.SdcLayoutBase__Ref.Empty;
        
        /// <summary>
        /// Leaves Layout at the Empty reference, so an object built in code without setting Layout
        /// still writes that Empty reference when serialized.
        /// </summary>
        public SdcLayoutReference()
        {
        }
        
		/// <summary>
		/// Create a copy of this object
		/// </summary>
        public virtual object Clone() => new SdcLayoutReference()
        {
            Layout = this.Layout
        };
        
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
    
    /// <summary>
    /// Converts only with the abstract layout reference and the generic reference, so reaching the
    /// plain or base layout references needs a step through one of those two.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcLayoutReference__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcLayoutReference__Ref : ISdc__Ref
    {
        public const string Knuckle = "LAYOUTREFERENCE";
        
        public static readonly Type TypeReferredTo = typeof(lanrefen.rt.v1_0_0.SdcLayoutReference);
        
        public static SdcLayoutReference__Ref Empty = new SdcLayoutReference__Ref(System.Guid.Empty);
        
        public static explicit operator SdcLayoutReference__Ref(lanrefen.rt.v1_0_0.SdcLayoutAbstract__Ref source)
        {
            return new SdcLayoutReference__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.rt.v1_0_0.SdcLayoutAbstract__Ref(SdcLayoutReference__Ref source)
        {
            return new lanrefen.rt.v1_0_0.SdcLayoutAbstract__Ref(source.AsString);
        }
        
        public static explicit operator SdcLayoutReference__Ref(lanrefen.generated.Sdc__Ref source)
        {
            return new SdcLayoutReference__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.generated.Sdc__Ref(SdcLayoutReference__Ref source)
        {
            return new lanrefen.generated.Sdc__Ref(source.AsString);
        }
        
        /// <summary>
        /// Prefixes colon-free text with LAYOUTREFERENCE and keeps any text with a colon unchanged,
        /// so a narrowed reference can carry another kind's prefix.
        /// </summary>
        public SdcLayoutReference__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = "LAYOUTREFERENCE:" + value;
            }
        }
        
        public SdcLayoutReference__Ref(System.Guid source)
        {
            AsString = "LAYOUTREFERENCE:" + source.ToString();
        }
        
        /// <summary>
        /// A fresh GUID on each call gives every new instance its own identity.
        /// </summary>
        public SdcLayoutReference__Ref()
            : this(System.Guid.NewGuid())
        {
        }
        
        public string AsString { get; init; }
        
        /// <summary>
        /// Throws FormatException from Guid.Parse when the last segment is not a GUID.
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);
        
        public string GuidString => AsString.Split(':').Last();
        
        public override string ToString() => AsString;
        
        /// <summary>
        /// Matches on GuidString alone, so two references with different prefixes but the same last
        /// segment are equal.
        /// </summary>
        public static bool operator==(SdcLayoutReference__Ref lhs, SdcLayoutReference__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        public static bool operator!=(SdcLayoutReference__Ref lhs, SdcLayoutReference__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcLayoutReference__Ref other) => this.GuidString == other.GuidString;
        
        public override bool Equals(object obj) => obj is SdcLayoutReference__Ref o ? this.Equals(o) : false;
        
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() => this.GuidString.GetHashCode();
    }
}
