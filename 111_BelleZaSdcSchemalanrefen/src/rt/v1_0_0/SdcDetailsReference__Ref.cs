/*
 * Typed reference to an SdcDetailsReference, kept as "DETAILSREFERENCE:<guid>" text in an
 * immutable struct. GuidString is the text after the last colon and AsGuid is its parsed form; ==,
 * !=, Equals and GetHashCode look only at GuidString. Conversions run implicitly up to
 * SdcDetailsAbstract__Ref and Sdc__Ref and explicitly back down. The way down reuses the source
 * text through the string constructor, with no prefix check.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDetailsReference__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcDetailsReference__Ref : ISdc__Ref
    {
        public const string Knuckle = "DETAILSREFERENCE";
        /// <summary>
        /// Assigned only by the constructors or an init; a default struct holds null here.
        /// </summary>
        public string AsString { get; init; }
        /// <summary>
        /// Parsed on each read with Guid.Parse, which throws FormatException on text that is not a
        /// GUID; kept out of JSON.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); }}
        /// <summary>
        /// "DETAILSREFERENCE:c3" splits to give "c3" as the last piece.
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); }}

        /// <summary>
        /// An abstract ref carrying, say, a "DETAILS:" prefix keeps that prefix after this cast,
        /// since colon-bearing text is stored as is.
        /// </summary>
        public static explicit operator SdcDetailsReference__Ref(SdcDetailsAbstract__Ref source)
        {
            return new SdcDetailsReference__Ref(source.AsString);
        }

        public static implicit operator SdcDetailsAbstract__Ref(SdcDetailsReference__Ref source)
        {
            return new SdcDetailsAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcDetailsReference__Ref(Sdc__Ref source)
        {
            return new SdcDetailsReference__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcDetailsReference__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        public SdcDetailsReference__Ref(string value)
        {
            // The colon test decides between storing the text whole and adding the prefix; a null
            // value throws here.
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }
            // "c3" turns into "DETAILSREFERENCE:c3".
            AsString = $"DETAILSREFERENCE:{value}";
        }

        // Constructor to create a DetailsReference from a GUID
        public SdcDetailsReference__Ref(System.Guid source)
        {
            AsString = $"DETAILSREFERENCE:{source.ToString()}";
        }

        // New instance generator
        public SdcDetailsReference__Ref() : this(Guid.NewGuid()) { }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// Compares GuidString ordinally and ignores the prefix, so upper- and lower-case forms of
        /// one GUID differ.
        /// </summary>
        public static bool operator ==(SdcDetailsReference__Ref lhs, SdcDetailsReference__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcDetailsReference__Ref lhs, SdcDetailsReference__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Static instance from Guid.Empty.
        /// </summary>
        public static SdcDetailsReference__Ref Empty = new SdcDetailsReference__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcDetailsReference);
        public bool Equals(SdcDetailsReference__Ref other)
        {
            return GuidString == other.GuidString;
        }
        public override bool Equals(object? obj)
        {
            if ( obj is SdcDetailsReference__Ref )
            {
                var objAsThis = (SdcDetailsReference__Ref) obj;
                return Equals(objAsThis);
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Hashes GuidString, the same text Equals compares.
        /// </summary>
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }
    }
}
