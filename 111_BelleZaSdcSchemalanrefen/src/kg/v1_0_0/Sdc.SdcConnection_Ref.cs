/*
 * Typed reference to a connection, kept as a prefix, a colon and an identifier, usually
 * "CONNECTION:" followed by a GUID in its default hyphenated form. Conversions to and from the
 * business-entity and generic reference types pass the string through the string constructor, so a
 * source's prefix is kept. Equality and hashing use only the text after the last colon, so the
 * prefix never affects comparison.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcConnection__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcConnection__Ref : ISdc__Ref
    {
        /// <summary>
        /// Matches the literal prefix written by both constructors below. They repeat the text
        /// rather than reading this constant, so keep them in step.
        /// </summary>
        public const string Knuckle = "CONNECTION";
        public static explicit operator SdcConnection__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcConnection__Ref source) => new(source.AsString);public static explicit operator SdcConnection__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcConnection__Ref source) => new(source.AsString);
        public static explicit operator SdcConnection__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) =>  new(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcConnection__Ref source) => new(source.AsString);

        /// <summary>
        /// A value that already holds a colon is kept whole; otherwise the prefix is added. So
        /// "abc" becomes "CONNECTION:abc", while "X:abc" stays "X:abc".
        /// </summary>
        public SdcConnection__Ref(string value)
        {
            if (value.Contains(':')) this.AsString = value;
            else this.AsString = "CONNECTION" + ":" + value;
        }
        public SdcConnection__Ref(Guid source)
        {
            this.AsString = "CONNECTION" + ":" + source.ToString();
        }
        public SdcConnection__Ref() : this(Guid.NewGuid()) {}
        
        public string AsString {
            get;
            init;
        }

        [JsonIgnore]
        public Guid AsGuid
        {
            get
            {
                // Guid.Parse throws FormatException when the tail is not a GUID, as for a
                // reference built from "abc".
                return Guid.Parse(GuidString);
            }
        }

        public string GuidString
        {
            get
            {
              // Takes the last colon-separated piece: "CONNECTION:abc" gives "abc", "a:b:c" gives
              // "c", and text without a colon comes back whole.
              return AsString.Split(':').Last();
            }
        }
        public override string ToString() => AsString;
        public static bool operator ==(SdcConnection__Ref lhs, SdcConnection__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcConnection__Ref lhs, SdcConnection__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcConnection__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(object? obj) 
        {
            if (obj is SdcConnection__Ref)
                {
                    SdcConnection__Ref converted = (SdcConnection__Ref) obj;
                    return Equals(converted);
                }
            else return false;
        } 

        public override int GetHashCode() => this.GuidString.GetHashCode();

        public static SdcConnection__Ref Empty = new SdcConnection__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcConnection);

    }
}
