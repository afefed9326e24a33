/*
 * Typed reference to a property data record, stored as "PROPERTYDATA:" plus an identifier,
 * normally a GUID. It converts explicitly from and implicitly to the abstract business-entity and
 * generic reference types by reusing the string, so the source's prefix survives. Equality and
 * hashing look only at the text after the last colon.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.mat.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPropertyData__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPropertyData__Ref : ISdc__Ref
    {
        public const string Knuckle = "PROPERTYDATA";
        public static explicit operator SdcPropertyData__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcPropertyData__Ref source) => new(source.AsString);
        public static explicit operator SdcPropertyData__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) =>  new(source.AsString);
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcPropertyData__Ref source) => new(source.AsString);

        /// <summary>
        /// A colon anywhere marks the value as already prefixed. So "abc" becomes
        /// "PROPERTYDATA:abc", while "x:abc" is kept whole.
        /// </summary>
        public SdcPropertyData__Ref(string value)
        {
            if (value.Contains(':')) this.AsString = value;
            else this.AsString = "PROPERTYDATA" + ":" + value;
        }
        public SdcPropertyData__Ref(Guid source)
        {
            this.AsString = "PROPERTYDATA" + ":" + source.ToString();
        }
        /// <summary>
        /// Calls the Guid constructor with Guid.NewGuid, so each parameterless construction yields
        /// a different reference.
        /// </summary>
        public SdcPropertyData__Ref() : this(Guid.NewGuid()) {}
        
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
              // For "PROPERTYDATA:abc" this gives "abc"; with several colons only the final piece
              // is kept.
              return AsString.Split(':').Last();
            }
        }
        public override string ToString() => AsString;
        public static bool operator ==(SdcPropertyData__Ref lhs, SdcPropertyData__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcPropertyData__Ref lhs, SdcPropertyData__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcPropertyData__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(object? obj) 
        {
            if (obj is SdcPropertyData__Ref)
                {
                    SdcPropertyData__Ref converted = (SdcPropertyData__Ref) obj;
                    return Equals(converted);
                }
            else return false;
        } 

        public override int GetHashCode() => this.GuidString.GetHashCode();

        /// <summary>
        /// Built from Guid.Empty. Any reference whose tail is that GUID's text equals Empty,
        /// whatever its prefix.
        /// </summary>
        public static SdcPropertyData__Ref Empty = new SdcPropertyData__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcPropertyData);

    }
}
