/*
 * Typed reference to an SdcDataValueString, kept as "DATAVALUESTRING:<guid>" text in an immutable
 * struct. Everything after construction reads AsString: GuidString is the part after the last
 * colon, AsGuid parses it, and ==, !=, Equals and GetHashCode compare or hash only that part.
 * Implicit conversions lead up to SdcDataReference__Ref and Sdc__Ref, and explicit ones lead back
 * down. The downward conversions reuse the source text through the string constructor, with no
 * prefix check.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDataValueString__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcDataValueString__Ref : ISdc__Ref
    {
        public const string Knuckle = "DATAVALUESTRING";
        /// <summary>
        /// Null in default(SdcDataValueString__Ref), since a default struct skips every
        /// constructor.
        /// </summary>
        public string AsString { get; init; }
        /// <summary>
        /// AsGuid throws FormatException from Guid.Parse when GuidString is not GUID text; it is
        /// not written to JSON.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); }}
        /// <summary>
        /// Split on ':' and take the last piece: "DATAVALUESTRING:9f" yields "9f".
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); }}

        /// <summary>
        /// The source's prefix survives, because its text holds a colon: a DATAREFERENCE string
        /// stays DATAREFERENCE here.
        /// </summary>
        public static explicit operator SdcDataValueString__Ref(SdcDataReference__Ref source)
        {
            return new SdcDataValueString__Ref(source.AsString);
        }

        public static implicit operator SdcDataReference__Ref(SdcDataValueString__Ref source)
        {
            return new SdcDataReference__Ref(source.AsString);
        }

        public static explicit operator SdcDataValueString__Ref(Sdc__Ref source)
        {
            return new SdcDataValueString__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcDataValueString__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        public SdcDataValueString__Ref(string value)
        {
            // A colon marks the text as already prefixed, so it is stored as is; a null value
            // throws at Contains.
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }
            // Bare text gains the prefix, so "9f" becomes "DATAVALUESTRING:9f".
            AsString = $"DATAVALUESTRING:{value}";
        }

        // Constructor to create a DataValueString from a GUID
        public SdcDataValueString__Ref(System.Guid source)
        {
            AsString = $"DATAVALUESTRING:{source.ToString()}";
        }

        // New instance generator
        public SdcDataValueString__Ref() : this(Guid.NewGuid()) { }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// Comparison is ordinal on GuidString only, so letter case in the GUID text matters and
        /// the prefix does not.
        /// </summary>
        public static bool operator ==(SdcDataValueString__Ref lhs, SdcDataValueString__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcDataValueString__Ref lhs, SdcDataValueString__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Static instance holding Guid.Empty.
        /// </summary>
        public static SdcDataValueString__Ref Empty = new SdcDataValueString__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcDataValueString);
        public bool Equals(SdcDataValueString__Ref other)
        {
            return GuidString == other.GuidString;
        }
        public override bool Equals(object? obj)
        {
            if ( obj is SdcDataValueString__Ref )
            {
                var objAsThis = (SdcDataValueString__Ref) obj;
                return Equals(objAsThis);
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Uses the same GuidString as Equals, which keeps equal values hashing alike.
        /// </summary>
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }
    }
}
