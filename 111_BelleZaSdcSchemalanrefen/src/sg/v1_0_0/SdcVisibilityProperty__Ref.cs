/*
 * Wraps a string reference to a visibility property as prefix colon id, for use as a JSON value
 * and through a TypeConverter. Constructors prefix bare ids with VISIBILITYPROPERTY. Operators
 * convert implicitly to SdcProperty__Ref and Sdc__Ref, and explicitly back, by re-wrapping
 * AsString. Equality, hashing and AsGuid depend only on the text after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0 
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcVisibilityProperty__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcVisibilityProperty__Ref : ISdc__Ref
    {
        public const string Knuckle = "VISIBILITYPROPERTY";
        public static readonly System.Type TypeReferredTo = typeof(SdcVisibilityProperty);
        /// <summary>
        /// Re-wraps the source string. When it holds a colon, the string constructor keeps it
        /// whole, so the source's prefix survives the conversion.
        /// </summary>
        public static explicit operator SdcVisibilityProperty__Ref (SdcProperty__Ref source) { return new SdcVisibilityProperty__Ref (source.AsString); }
        public static implicit operator SdcProperty__Ref (SdcVisibilityProperty__Ref source) { return new SdcProperty__Ref (source.AsString); }
        public static explicit operator SdcVisibilityProperty__Ref (Sdc__Ref source) { return new SdcVisibilityProperty__Ref (source.AsString); }
        public static implicit operator Sdc__Ref (SdcVisibilityProperty__Ref source) { return new Sdc__Ref (source.AsString); }

        /// <summary>
        /// For example, "42" becomes "VISIBILITYPROPERTY:42", while "PROPERTY:42" is kept as it is
        /// because it contains a colon. A null value throws, because Contains is called on it.
        /// </summary>
        public SdcVisibilityProperty__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"VISIBILITYPROPERTY:{value}";
        }

        public SdcVisibilityProperty__Ref(Guid source)
        {
            AsString = $"VISIBILITYPROPERTY:{source.ToString()}";
        }

        public SdcVisibilityProperty__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        /// <summary>
        /// Parses GuidString, so it throws a FormatException when the id part is not a GUID.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Uses the last piece after splitting on colons, so "A:B:c" gives "c".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Compares the id parts only, so references that differ only in prefix are equal, and
        /// hashing matches this.
        /// </summary>
        public static bool operator ==(SdcVisibilityProperty__Ref lhs, SdcVisibilityProperty__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcVisibilityProperty__Ref lhs, SdcVisibilityProperty__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcVisibilityProperty__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj)
        {
            if (obj is SdcVisibilityProperty__Ref)
            {
                var other = (SdcVisibilityProperty__Ref)obj;
                return Equals(other);
            }
            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }

        /// <summary>
        /// Built through the Guid constructor, so it carries the VISIBILITYPROPERTY prefix. A
        /// default instance has a null AsString instead.
        /// </summary>
        public static SdcVisibilityProperty__Ref Empty = new SdcVisibilityProperty__Ref(Guid.Empty);
    }
}
