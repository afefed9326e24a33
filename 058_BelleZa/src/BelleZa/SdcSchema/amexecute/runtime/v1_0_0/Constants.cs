/*
 * Defines a JSON-serializable record that holds string settings by name, and a typed reference
 * struct that identifies it by a prefixed identifier string. The record stores its reference in
 * the "_id" property and also exposes it as a general Sdc__Ref. Clone gives the copy its own
 * settings dictionary. The reference struct adds the Knuckle prefix to any value without a colon.
 * It compares, hashes and parses only the text after the last colon.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0
{
    /// <summary>
    /// A new instance starts with the Empty reference and an empty settings map.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcToolComponentEndData : ISdcToolComponentEndData, ISdcSerializable, IRefable, ICloneable
    {

        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "amexecute.runtime:ToolComponentEndData-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "ToolComponentEndData";

        /// <summary>
        /// The implicit conversion below rebuilds the general reference from AsString.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public Sdc__Ref Ref => ToolComponentEndDataRef;

        [Newtonsoft.Json.JsonProperty("_id")]
        public SdcToolComponentEndData__Ref ToolComponentEndDataRef { get; set; } = SdcToolComponentEndData__Ref.Empty;

        [Newtonsoft.Json.JsonProperty("settings")]
        public Dictionary<string,string> Settings { get; set; } = new Dictionary<string, string>(); 

        public SdcToolComponentEndData() {}
        
        /// <summary>
        /// Clone
        /// </summary>
        public virtual object Clone()
        {
            // The reference is a struct and is copied by value. ToDictionary builds a new
            // dictionary, so adding or removing settings on the clone does not touch the original.
            return new SdcToolComponentEndData()
            {
                ToolComponentEndDataRef = this.ToolComponentEndDataRef,
                Settings = Settings.ToDictionary(entry => entry.Key,
                                                 entry => entry.Value)
            };
        }

        
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }

    [System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcToolComponentEndData__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcToolComponentEndData__Ref : ISdc__Ref
    {
        public const string Knuckle = "TOOLCOMPONENTENDDATA";

        public static explicit operator SdcToolComponentEndData__Ref(Sdc__Ref source) => new SdcToolComponentEndData__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcToolComponentEndData__Ref source) => new Sdc__Ref(source.AsString);

        public SdcToolComponentEndData__Ref(string value)
        {
            // A value containing any colon is kept as is, so "X:abc" keeps its own prefix, while
            // "abc" becomes "TOOLCOMPONENTENDDATA:abc". A null value throws from Contains.
            AsString = value.Contains(":") ? value : Knuckle + ":" + value;
        }

        public SdcToolComponentEndData__Ref(Guid source)
        {
            AsString = Knuckle + ":" + source.ToString();
        }

        /// <summary>
        /// Each call makes a fresh GUID. Note that default(SdcToolComponentEndData__Ref) skips this
        /// constructor and leaves AsString null.
        /// </summary>
        public SdcToolComponentEndData__Ref() : this(Guid.NewGuid()) {}

        public string AsString { get; init; }

        [Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Returns the text after the last colon, or the whole string if there is no colon; for
        /// example, "A:B:c" gives "c".
        /// </summary>
        public string GuidString => AsString.Split(':', StringSplitOptions.None).Last();

        public override string ToString() => AsString;

        /// <summary>
        /// Prefixes are ignored, so "X:1" equals "TOOLCOMPONENTENDDATA:1".
        /// </summary>
        public static bool operator ==(SdcToolComponentEndData__Ref lhs, SdcToolComponentEndData__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcToolComponentEndData__Ref lhs, SdcToolComponentEndData__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcToolComponentEndData__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object obj) => obj is SdcToolComponentEndData__Ref other && Equals(other);
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcToolComponentEndData__Ref Empty = new SdcToolComponentEndData__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcToolComponentEndData);
    }
}
