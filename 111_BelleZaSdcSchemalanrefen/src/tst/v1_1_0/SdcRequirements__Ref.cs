/*
 * Defines the reference handle for requirements records in this namespace version, storing one
 * "REQUIREMENTS:id" string. Construction adds the prefix only to strings without a colon. Equality
 * and hashing use only the text after the last colon, and conversions to the broader reference
 * types pass the string through unchanged.
 */
using System;
using System.ComponentModel;
using System.Linq;

using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.tst.v1_1_0
{
    #region Reference
    /// <summary>
    /// Works the same way as the requirements handle in the v1_0_0 namespace but is a distinct
    /// type. No operator declared here converts between the two.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcRequirements__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcRequirements__Ref : ISdc__Ref
    {
        public const String Knuckle = "REQUIREMENTS";
        
        #region Conversions
        public static  explicit operator SdcRequirements__Ref(SdcBusinessEntity__Ref source)
        {
            return new SdcRequirements__Ref(source.AsString);
        }
        public static  implicit operator SdcBusinessEntity__Ref(SdcRequirements__Ref source)
        {
            return new SdcBusinessEntity__Ref(source.AsString);
        }
        public static  explicit operator SdcRequirements__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcRequirements__Ref(source.AsString);
        }
        public static  implicit operator SdcBusinessEntityAbstract__Ref(SdcRequirements__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
        public static  explicit operator SdcRequirements__Ref(Sdc__Ref source)
        {
            return new SdcRequirements__Ref(source.AsString);
        }
        public static  implicit operator Sdc__Ref(SdcRequirements__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        #endregion

        /// <summary>
        /// "abc" becomes "REQUIREMENTS:abc"; a string that already holds a colon, such as
        /// "KPI:abc", is kept with its own prefix. A null value throws from Contains.
        /// </summary>
        public SdcRequirements__Ref(String value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcRequirements__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        public SdcRequirements__Ref() : this(Guid.NewGuid())
        {
        }

        public String AsString { get; init; }

        [JsonIgnore]
        public System.Guid AsGuid
        {
            get => Guid.Parse(GuidString);
        }

        public String GuidString
        {
            get
            {
                return AsString.Split(':').Last();
            }
        }

        public override String ToString()
        {
            return AsString;
        }
        /// <summary>
        /// Compares only the id part, ordinally, so two handles with different prefixes but the
        /// same id are equal.
        /// </summary>
        public static bool operator ==(SdcRequirements__Ref lhs, SdcRequirements__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcRequirements__Ref lhs, SdcRequirements__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcRequirements__Ref other) => GuidString == other.GuidString;
        public override bool Equals(Object obj)
        {
            return obj is SdcRequirements__Ref
                && Equals((SdcRequirements__Ref)obj);
        }

        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        /// <summary>
        /// Wraps Guid.Empty, whereas the parameterless constructor mints a fresh Guid on each call.
        /// </summary>
        public static SdcRequirements__Ref Empty = new SdcRequirements__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcRequirements);
    }
    #endregion
}
