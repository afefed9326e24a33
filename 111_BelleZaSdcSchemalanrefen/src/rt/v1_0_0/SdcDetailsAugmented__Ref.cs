/*
 * Typed reference to an SdcDetailsAugmented, held as "DETAILSAUGMENTED:<guid>" text in an
 * immutable struct. All derived members read AsString: GuidString is the text after the last
 * colon, AsGuid parses it, and equality and hashing use GuidString only. It widens implicitly to
 * SdcDetailsAbstract__Ref and Sdc__Ref, and narrows explicitly from both. Narrowing passes the
 * source text to the string constructor, which does not check its prefix.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDetailsAugmented__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcDetailsAugmented__Ref : ISdc__Ref
    {
        public const string Knuckle = "DETAILSAUGMENTED";
        /// <summary>
        /// Stays null in default(SdcDetailsAugmented__Ref), because no constructor runs.
        /// </summary>
        public string AsString { get; init; }
        /// <summary>
        /// AsGuid is not serialized; Guid.Parse throws FormatException when GuidString is not a
        /// GUID.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); }}
        /// <summary>
        /// For "DETAILSAUGMENTED:e5" the last piece after splitting on ':' is "e5".
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); }}

        public static explicit operator SdcDetailsAugmented__Ref(SdcDetailsAbstract__Ref source)
        {
            return new SdcDetailsAugmented__Ref(source.AsString);
        }

        /// <summary>
        /// The AsString text always has a colon, so the abstract ref keeps the DETAILSAUGMENTED
        /// prefix.
        /// </summary>
        public static implicit operator SdcDetailsAbstract__Ref(SdcDetailsAugmented__Ref source)
        {
            return new SdcDetailsAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcDetailsAugmented__Ref(Sdc__Ref source)
        {
            return new SdcDetailsAugmented__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcDetailsAugmented__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        public SdcDetailsAugmented__Ref(string value)
        {
            // Text that already has a colon is kept whole; no check ties its prefix to this type.
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }
            // "e5" becomes "DETAILSAUGMENTED:e5".
            AsString = $"DETAILSAUGMENTED:{value}";
        }

        // Constructor to create a DetailsAugmented from a GUID
        public SdcDetailsAugmented__Ref(System.Guid source)
        {
            AsString = $"DETAILSAUGMENTED:{source.ToString()}";
        }

        // New instance generator
        public SdcDetailsAugmented__Ref() : this(Guid.NewGuid()) { }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// Matches on GuidString alone, with ordinal, case-sensitive string comparison.
        /// </summary>
        public static bool operator ==(SdcDetailsAugmented__Ref lhs, SdcDetailsAugmented__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcDetailsAugmented__Ref lhs, SdcDetailsAugmented__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Static instance built from Guid.Empty.
        /// </summary>
        public static SdcDetailsAugmented__Ref Empty = new SdcDetailsAugmented__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcDetailsAugmented);
        public bool Equals(SdcDetailsAugmented__Ref other)
        {
            return GuidString == other.GuidString;
        }
        public override bool Equals(object? obj)
        {
            if ( obj is SdcDetailsAugmented__Ref )
            {
                var objAsThis = (SdcDetailsAugmented__Ref) obj;
                return Equals(objAsThis);
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Uses GuidString, like Equals, so equal refs share a hash.
        /// </summary>
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }
    }
}
