/*
 * Holds a layout built from named parts, each part keyed to its own layout, along with the
 * dimensions those parts mention and a required name. A reference struct points at such a layout
 * by prefixed text. The object serializes through Newtonsoft under fixed property names. The
 * reference converts to and from four broader reference kinds by passing its text through its
 * string constructor, and compares only by the segment after the last colon.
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
    /// Details of laying out multiple dimensions
    /// </summary>
    [Newtonsoft.Json.JsonObjectAttribute]
    public class SdcLayoutCompartmented : ISdcLayoutCompartmented
    {
        /// <summary>
        /// The type tag that SdcJsonType returns for every instance.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.rt:LayoutCompartmented-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "LayoutCompartmented";
        
        /// <summary>
        /// Mapping dimensions to parts of this layout (a Layout should not share a dimension between more than one of its parts)
        /// </summary>
        [JsonProperty("layouts")]
        public Dictionary<string, lanrefen.rt.v1_0_0.ISdcLayoutAbstract> Layouts { get; set; } = new Dictionary<string, lanrefen.rt.v1_0_0.ISdcLayoutAbstract>();
        
        /// <summary>
        /// A dimension mentioned by at least one underlying Layout
        /// </summary>
        [JsonProperty("dimensions")]
        public Dictionary<string, lanrefen.rt.v1_0_0.ISdcDimension> Dimensions { get; set; } = new Dictionary<string, lanrefen.rt.v1_0_0.ISdcDimension>();
        
        /// <summary>
        /// Name of a SDC object
        /// </summary>
        [JsonProperty("name")]
        [JsonRequired]
        public string Name { get; set; } = "";
        
        /// <summary>
        /// Starts with empty Layouts and Dimensions and an empty Name. Clone starts here and then
        /// replaces all three. It copies each dictionary's entries into a new dictionary but shares
        /// the layout and dimension objects, so adding a key to a clone leaves the original alone,
        /// while a change made inside a shared part is seen by both.
        /// </summary>
        public SdcLayoutCompartmented()
        {
        }
        
		/// <summary>
		/// Create a copy of this object
		/// </summary>
        public virtual object Clone() => new SdcLayoutCompartmented()
        {
            Layouts = this.Layouts.ToDictionary(entry => entry.Key, entry => entry.Value),
            Dimensions = this.Dimensions.ToDictionary(entry => entry.Key, entry => entry.Value),
            Name = this.Name
        };
        
        /// <summary>
        /// Returns the same tag for every instance, and JsonIgnore keeps it from being written as a
        /// property.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
    
    /// <summary>
    /// Reference to a compartmented layout. It converts implicitly upward to the plain, base and
    /// abstract layout references and to the generic reference, and explicitly back down, each time
    /// by re-wrapping AsString.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcLayoutCompartmented__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcLayoutCompartmented__Ref : ISdc__Ref
    {
        public const string Knuckle = "LAYOUTCOMPARTMENTED";
        
        public static readonly Type TypeReferredTo = typeof(lanrefen.rt.v1_0_0.SdcLayoutCompartmented);
        
        public static SdcLayoutCompartmented__Ref Empty = new SdcLayoutCompartmented__Ref(System.Guid.Empty);
        
        /// <summary>
        /// Explicit because any layout reference may be narrowed this way. A source whose text
        /// holds a colon keeps its own prefix, so the result may not read LAYOUTCOMPARTMENTED,
        /// although equality still works on the last segment.
        /// </summary>
        public static explicit operator SdcLayoutCompartmented__Ref(lanrefen.rt.v1_0_0.SdcLayout__Ref source)
        {
            return new SdcLayoutCompartmented__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.rt.v1_0_0.SdcLayout__Ref(SdcLayoutCompartmented__Ref source)
        {
            return new lanrefen.rt.v1_0_0.SdcLayout__Ref(source.AsString);
        }
        
        public static explicit operator SdcLayoutCompartmented__Ref(lanrefen.rt.v1_0_0.SdcLayoutBase__Ref source)
        {
            return new SdcLayoutCompartmented__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.rt.v1_0_0.SdcLayoutBase__Ref(SdcLayoutCompartmented__Ref source)
        {
            return new lanrefen.rt.v1_0_0.SdcLayoutBase__Ref(source.AsString);
        }
        
        public static explicit operator SdcLayoutCompartmented__Ref(lanrefen.rt.v1_0_0.SdcLayoutAbstract__Ref source)
        {
            return new SdcLayoutCompartmented__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.rt.v1_0_0.SdcLayoutAbstract__Ref(SdcLayoutCompartmented__Ref source)
        {
            return new lanrefen.rt.v1_0_0.SdcLayoutAbstract__Ref(source.AsString);
        }
        
        public static explicit operator SdcLayoutCompartmented__Ref(lanrefen.generated.Sdc__Ref source)
        {
            return new SdcLayoutCompartmented__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.generated.Sdc__Ref(SdcLayoutCompartmented__Ref source)
        {
            return new lanrefen.generated.Sdc__Ref(source.AsString);
        }
        
        /// <summary>
        /// "9f" becomes "LAYOUTCOMPARTMENTED:9f", while "LAYOUT:9f" is kept as given. The value
        /// must not be null, because Contains is called on it.
        /// </summary>
        public SdcLayoutCompartmented__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = "LAYOUTCOMPARTMENTED:" + value;
            }
        }
        
        public SdcLayoutCompartmented__Ref(System.Guid source)
        {
            AsString = "LAYOUTCOMPARTMENTED:" + source.ToString();
        }
        
        /// <summary>
        /// Creates a new identity from a fresh GUID on each call.
        /// </summary>
        public SdcLayoutCompartmented__Ref()
            : this(System.Guid.NewGuid())
        {
        }
        
        /// <summary>
        /// Because the setter is init, an object initializer can replace the text after
        /// construction and skip the prefix rule.
        /// </summary>
        public string AsString { get; init; }
        
        [JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);
        
        /// <summary>
        /// Splits on every colon and takes the last piece, so a text like "A:B:C" yields "C".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();
        
        public override string ToString() => AsString;
        
        /// <summary>
        /// Equality, inequality, Equals and GetHashCode all read only GuidString, so they agree
        /// with each other when the reference is used as a dictionary key.
        /// </summary>
        public static bool operator==(SdcLayoutCompartmented__Ref lhs, SdcLayoutCompartmented__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        public static bool operator!=(SdcLayoutCompartmented__Ref lhs, SdcLayoutCompartmented__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcLayoutCompartmented__Ref other) => this.GuidString == other.GuidString;
        
        public override bool Equals(object obj) => obj is SdcLayoutCompartmented__Ref o ? this.Equals(o) : false;
        
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() => this.GuidString.GetHashCode();
    }
}
