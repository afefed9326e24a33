/*
 * Typed reference to an SdcDimension, held as "DIMENSION:<guid>" text in an immutable struct.
 * GuidString is the text after the last colon, AsGuid parses it, and equality and hashing rely on
 * GuidString only. The only conversions declared are an explicit one from the general Sdc__Ref and
 * an implicit one back to it.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDimension__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcDimension__Ref : ISdc__Ref
    {
        public const string Knuckle = "DIMENSION";
        /// <summary>
        /// A default struct leaves this null; only the constructors or an init set it.
        /// </summary>
        public string AsString { get; init; }
        /// <summary>
        /// Guid.Parse on GuidString throws FormatException for text that is not a GUID; not
        /// serialized.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); }}
        /// <summary>
        /// "DIMENSION:d4" splits to "d4".
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); }}

        public static explicit operator SdcDimension__Ref(Sdc__Ref source)
        {
            return new SdcDimension__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcDimension__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        public SdcDimension__Ref(string value)
        {
            // Text holding a colon is stored unchanged, so an Sdc__Ref with another prefix keeps
            // it after the explicit cast.
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }
            // "d4" becomes "DIMENSION:d4".
            AsString = $"DIMENSION:{value}";
        }

        // Constructor to create a Dimension from a GUID
        public SdcDimension__Ref(System.Guid source)
        {
            AsString = $"DIMENSION:{source.ToString()}";
        }

        // New instance generator
        public SdcDimension__Ref() : this(Guid.NewGuid()) { }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// Ordinal match on GuidString alone.
        /// </summary>
        public static bool operator ==(SdcDimension__Ref lhs, SdcDimension__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcDimension__Ref lhs, SdcDimension__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Static instance from Guid.Empty.
        /// </summary>
        public static SdcDimension__Ref Empty = new SdcDimension__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcDimension);
        public bool Equals(SdcDimension__Ref other)
        {
            return GuidString == other.GuidString;
        }
        public override bool Equals(object? obj)
        {
            if ( obj is SdcDimension__Ref )
            {
                var objAsThis = (SdcDimension__Ref) obj;
                return Equals(objAsThis);
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Hashes GuidString to agree with Equals.
        /// </summary>
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }
    }
}
