/*
 * Typed reference to a container node, stored as "CONTAINERNODE:" plus an identifier, normally a
 * GUID from the Guid constructor. Conversions to and from the node and generic reference types
 * hand the string over untouched. Equality, inequality and hashing compare only the text after the
 * last colon, so references that differ only in prefix are equal.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcContainerNode__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcContainerNode__Ref : ISdc__Ref
    {
        /// <summary>
        /// Same text as the prefix literal in both constructors; changing one means changing the
        /// other.
        /// </summary>
        public const string Knuckle = "CONTAINERNODE";
        public static explicit operator SdcContainerNode__Ref(SdcNode__Ref source) => new(source.AsString);
        public static implicit operator SdcNode__Ref(SdcContainerNode__Ref source) => new(source.AsString);public static explicit operator SdcContainerNode__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcContainerNode__Ref source) => new(source.AsString);

        public SdcContainerNode__Ref(string value)
        {
            if (value.Contains(':')) this.AsString = value;
            else this.AsString = "CONTAINERNODE" + ":" + value;
        }
        /// <summary>
        /// Guid.ToString uses the default hyphenated format, which GuidString later hands back for
        /// AsGuid to parse.
        /// </summary>
        public SdcContainerNode__Ref(Guid source)
        {
            this.AsString = "CONTAINERNODE" + ":" + source.ToString();
        }
        public SdcContainerNode__Ref() : this(Guid.NewGuid()) {}
        
        public string AsString {
            get;
            init;
        }

        [JsonIgnore]
        public Guid AsGuid
        {
            get
            {
                return Guid.Parse(GuidString);
            }
        }

        public string GuidString
        {
            get
            {
              return AsString.Split(':').Last();
            }
        }
        public override string ToString() => AsString;
        public static bool operator ==(SdcContainerNode__Ref lhs, SdcContainerNode__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcContainerNode__Ref lhs, SdcContainerNode__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcContainerNode__Ref other) => this.GuidString == other.GuidString;
        /// <summary>
        /// Only another container node reference can be equal here. A boxed node or generic
        /// reference with the same tail returns false, though converting it first would give true.
        /// </summary>
        public override bool Equals(object? obj) 
        {
            if (obj is SdcContainerNode__Ref)
                {
                    SdcContainerNode__Ref converted = (SdcContainerNode__Ref) obj;
                    return Equals(converted);
                }
            else return false;
        } 

        public override int GetHashCode() => this.GuidString.GetHashCode();

        public static SdcContainerNode__Ref Empty = new SdcContainerNode__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcContainerNode);

    }
}
