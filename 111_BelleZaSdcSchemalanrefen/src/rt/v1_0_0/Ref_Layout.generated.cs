/*
 * Wraps the identity of a layout as prefixed text, LAYOUT then a colon then an identifier, and
 * moves it to and from the base, abstract and generic reference types by re-wrapping the same
 * text. Equality, hashing and GUID parsing all read only the part after the last colon, so the
 * prefix labels a reference but never decides whether two references match.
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
    /// Newtonsoft serializes this struct through SdcReferenceJsonConverter, and component-model
    /// conversion goes through SdcReferenceTypeConverter.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcLayout__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcLayout__Ref : ISdc__Ref
    {
        public const string Knuckle = "LAYOUT";
        
        public static readonly Type TypeReferredTo = typeof(lanrefen.rt.v1_0_0.ISdcLayout);
        
        /// <summary>
        /// Wraps Guid.Empty; the parameterless constructor does not give this value, because it
        /// makes a fresh GUID.
        /// </summary>
        public static SdcLayout__Ref Empty = new SdcLayout__Ref(System.Guid.Empty);
        
        /// <summary>
        /// Explicit because the source text goes through the string constructor. When it already
        /// holds a colon it is kept as is, so the result keeps the source's prefix instead of
        /// gaining LAYOUT.
        /// </summary>
        public static explicit operator SdcLayout__Ref(lanrefen.rt.v1_0_0.SdcLayoutBase__Ref source)
        {
            return new SdcLayout__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.rt.v1_0_0.SdcLayoutBase__Ref(SdcLayout__Ref source)
        {
            return new lanrefen.rt.v1_0_0.SdcLayoutBase__Ref(source.AsString);
        }
        
        public static explicit operator SdcLayout__Ref(lanrefen.rt.v1_0_0.SdcLayoutAbstract__Ref source)
        {
            return new SdcLayout__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.rt.v1_0_0.SdcLayoutAbstract__Ref(SdcLayout__Ref source)
        {
            return new lanrefen.rt.v1_0_0.SdcLayoutAbstract__Ref(source.AsString);
        }
        
        public static explicit operator SdcLayout__Ref(lanrefen.generated.Sdc__Ref source)
        {
            return new SdcLayout__Ref(source.AsString);
        }
        
        public static implicit operator lanrefen.generated.Sdc__Ref(SdcLayout__Ref source)
        {
            return new lanrefen.generated.Sdc__Ref(source.AsString);
        }
        
        /// <summary>
        /// Text without a colon is taken as a bare identifier and prefixed, so "abc" becomes
        /// "LAYOUT:abc"; text with any colon is stored unchanged. The value must not be null,
        /// because Contains is called on it.
        /// </summary>
        public SdcLayout__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = "LAYOUT:" + value;
            }
        }
        
        public SdcLayout__Ref(System.Guid source)
        {
            AsString = "LAYOUT:" + source.ToString();
        }
        
        /// <summary>
        /// Each call takes a new GUID, so every instance made this way has its own identity.
        /// </summary>
        public SdcLayout__Ref()
            : this(System.Guid.NewGuid())
        {
        }
        
        public string AsString { get; init; }
        
        /// <summary>
        /// Guid.Parse throws FormatException when the last segment is not a GUID, as with
        /// "LAYOUT:abc".
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);
        
        public string GuidString => AsString.Split(':').Last();
        
        public override string ToString() => AsString;
        
        /// <summary>
        /// Compares GuidString only, so any two texts that end in the same segment after the last
        /// colon are equal.
        /// </summary>
        public static bool operator==(SdcLayout__Ref lhs, SdcLayout__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        public static bool operator!=(SdcLayout__Ref lhs, SdcLayout__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcLayout__Ref other) => this.GuidString == other.GuidString;
        
        public override bool Equals(object obj) => obj is SdcLayout__Ref o ? this.Equals(o) : false;
        
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() => this.GuidString.GetHashCode();
    }
}
