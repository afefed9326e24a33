/*
 * Holds the root record of a catalog as three string-keyed maps of details, layouts and sets, plus
 * a reference struct that names such a catalog by prefixed text. Cloning copies each map's entries
 * into a new dictionary and shares the stored objects, so keys can be added or removed on a copy
 * without touching the original. The reference converts only to and from the generic reference,
 * re-wrapping AsString, and compares by the segment after the last colon.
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
    /// Root record of a Catalog in Rich Type Format
    /// </summary>
    [Newtonsoft.Json.JsonObjectAttribute]
    public class SdcRichTypesCatalog : ISdcRichTypesCatalog
    {
        /// <summary>
        /// The tag that SdcJsonType returns. The JsonProperty names below are the keys read and
        /// written for the three maps.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.rt:RichTypesCatalog-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "RichTypesCatalog";
        
        /// <summary>
        /// All of the Details in the Catalog, keyed to their Ref
        /// </summary>
        [JsonProperty("details")]
        public Dictionary<string, lanrefen.rt.v1_0_0.ISdcDetails> Details { get; set; } = new Dictionary<string, lanrefen.rt.v1_0_0.ISdcDetails>();
        
        /// <summary>
        /// All of the Layouts in the Catalog, keyed to their Ref
        /// </summary>
        [JsonProperty("layouts")]
        public Dictionary<string, lanrefen.rt.v1_0_0.ISdcLayout> Layouts { get; set; } = new Dictionary<string, lanrefen.rt.v1_0_0.ISdcLayout>();
        
        /// <summary>
        /// All of the Sets in the Catalog, keyed to their Ref
        /// </summary>
        [JsonProperty("sets")]
        public Dictionary<string, lanrefen.rt.v1_0_0.ISdcSet> Sets { get; set; } = new Dictionary<string, lanrefen.rt.v1_0_0.ISdcSet>();
        
        /// <summary>
        /// All three maps start empty rather than null, so callers can add entries at once. A JSON
        /// document that omits a map leaves that map empty.
        /// </summary>
        public SdcRichTypesCatalog()
        {
        }
        
		/// <summary>
		/// Create a copy of this object
		/// </summary>
        public virtual object Clone() => new SdcRichTypesCatalog()
        {
            Details = this.Details.ToDictionary(entry => entry.Key, entry => entry.Value),
            Layouts = this.Layouts.ToDictionary(entry => entry.Key, entry => entry.Value),
            Sets = this.Sets.ToDictionary(entry => entry.Key, entry => entry.Value)
        };
        
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
    
    /// <summary>
    /// Reference to a catalog. Its only conversions are with the generic reference.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcRichTypesCatalog__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcRichTypesCatalog__Ref : ISdc__Ref
    {
        public const string Knuckle = "RICHTYPESCATALOG";
        
        public static readonly Type TypeReferredTo = typeof(lanrefen.rt.v1_0_0.SdcRichTypesCatalog);
        
        public static SdcRichTypesCatalog__Ref Empty = new SdcRichTypesCatalog__Ref(System.Guid.Empty);
        
        /// <summary>
        /// Explicit because the generic text is kept as is when it contains a colon, so the result
        /// keeps the source's prefix.
        /// </summary>
        public static explicit operator SdcRichTypesCatalog__Ref(lanrefen.generated.Sdc__Ref source)
        {
            return new SdcRichTypesCatalog__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.generated.Sdc__Ref(SdcRichTypesCatalog__Ref source)
        {
            return new lanrefen.generated.Sdc__Ref(source.AsString);
        }
        
        /// <summary>
        /// Colon-free text gets the RICHTYPESCATALOG prefix, so "c1" becomes "RICHTYPESCATALOG:c1";
        /// text with a colon is stored unchanged.
        /// </summary>
        public SdcRichTypesCatalog__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = "RICHTYPESCATALOG:" + value;
            }
        }
        
        public SdcRichTypesCatalog__Ref(System.Guid source)
        {
            AsString = "RICHTYPESCATALOG:" + source.ToString();
        }
        
        /// <summary>
        /// Each call draws a new GUID, so two instances made this way differ.
        /// </summary>
        public SdcRichTypesCatalog__Ref()
            : this(System.Guid.NewGuid())
        {
        }
        
        /// <summary>
        /// Because the setter is init, an object initializer can replace the text after
        /// construction and skip the prefix rule of the string constructor.
        /// </summary>
        public string AsString { get; init; }
        
        [JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);
        
        /// <summary>
        /// The last colon-separated piece; for text with no colon it is the whole text.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();
        
        public override string ToString() => AsString;
        
        /// <summary>
        /// Equality reads GuidString only, matching GetHashCode.
        /// </summary>
        public static bool operator==(SdcRichTypesCatalog__Ref lhs, SdcRichTypesCatalog__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        public static bool operator!=(SdcRichTypesCatalog__Ref lhs, SdcRichTypesCatalog__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcRichTypesCatalog__Ref other) => this.GuidString == other.GuidString;
        
        public override bool Equals(object obj) => obj is SdcRichTypesCatalog__Ref o ? this.Equals(o) : false;
        
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() => this.GuidString.GetHashCode();
    }
}
