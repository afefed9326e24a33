/*
 * Typed reference to a knowledge-graph node: a readonly struct that holds "NODE:guid" text. It can
 * be built from a string, a Guid or a fresh random Guid, converts to and from Sdc__Ref by copying
 * that text, and is compared by its trailing GUID segment.
 */
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcNode__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcNode__Ref : ISdc__Ref
    {
        public const string Knuckle = "NODE";
        
        public static explicit operator SdcNode__Ref(Sdc__Ref source) { return new SdcNode__Ref(source.AsString); }
        public static implicit operator Sdc__Ref(SdcNode__Ref source) { return new Sdc__Ref(source.AsString); }

        public SdcNode__Ref(string value) { AsString = value.Contains(":") ? value : ("NODE" + ":" + value); }
        public SdcNode__Ref(Guid source) { AsString = "NODE" + ":" + source.ToString(); }
        /// <summary>
        /// A struct's default value, as with default(SdcNode__Ref) or new array slots, skips this
        /// constructor. AsString is then null, so GuidString, equality and hashing throw
        /// NullReferenceException on it.
        /// </summary>
        public SdcNode__Ref() : this(Guid.NewGuid()) { }

        public string AsString { get; init; }
        
        [JsonIgnore]
        public Guid AsGuid { get => Guid.Parse(GuidString); }

        public string GuidString { get => AsString.Split(':').Last(); }

        public override string ToString() { return AsString; }

        public static bool operator ==(SdcNode__Ref lhs, SdcNode__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator !=(SdcNode__Ref lhs, SdcNode__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcNode__Ref other) => (GuidString == other.GuidString);
        public override bool Equals(object obj) => (obj is SdcNode__Ref Sdc__Ref) ? Equals(Sdc__Ref) : false;
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcNode__Ref Empty = new SdcNode__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(ISdcNode);
    }
}
