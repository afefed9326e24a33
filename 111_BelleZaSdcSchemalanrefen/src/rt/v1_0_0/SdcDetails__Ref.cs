/*
 * Typed reference to an SdcDetails record, stored as "DETAILS:<guid>" text in an immutable struct.
 * Every member after construction works from AsString: GuidString is the text after the last
 * colon, AsGuid parses it, and equality and hashing use GuidString alone. It widens implicitly to
 * SdcDetailsAbstract__Ref and Sdc__Ref and narrows explicitly from them. Narrowing passes the
 * source text to the string constructor unchanged when it holds a colon.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDetails__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcDetails__Ref : ISdc__Ref
    {
        public const string Knuckle = "DETAILS";
        /// <summary>
        /// Null in default(SdcDetails__Ref), since the default struct runs no constructor.
        /// </summary>
        public string AsString { get; init; }
        /// <summary>
        /// AsGuid is skipped in JSON and throws FormatException via Guid.Parse if GuidString is not
        /// a GUID.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); }}
        /// <summary>
        /// "DETAILS:a1" gives "a1".
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); }}

        public static explicit operator SdcDetails__Ref(SdcDetailsAbstract__Ref source)
        {
            return new SdcDetails__Ref(source.AsString);
        }

        public static implicit operator SdcDetailsAbstract__Ref(SdcDetails__Ref source)
        {
            return new SdcDetailsAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcDetails__Ref(Sdc__Ref source)
        {
            return new SdcDetails__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcDetails__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        public SdcDetails__Ref(string value)
        {
            // A colon means the text is stored whole, whatever prefix it carries.
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }
            // Bare "a1" becomes "DETAILS:a1".
            AsString = $"DETAILS:{value}";
        }

        // Constructor to create a Details from a GUID
        public SdcDetails__Ref(System.Guid source)
        {
            AsString = $"DETAILS:{source.ToString()}";
        }

        // New instance generator
        public SdcDetails__Ref() : this(Guid.NewGuid()) { }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// Two refs are equal when their GuidString texts match ordinally; the prefix is ignored.
        /// </summary>
        public static bool operator ==(SdcDetails__Ref lhs, SdcDetails__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcDetails__Ref lhs, SdcDetails__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Static instance from Guid.Empty; SdcDetailsAugmented starts its Details property with
        /// it.
        /// </summary>
        public static SdcDetails__Ref Empty = new SdcDetails__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcDetails);
        public bool Equals(SdcDetails__Ref other)
        {
            return GuidString == other.GuidString;
        }
        public override bool Equals(object? obj)
        {
            if ( obj is SdcDetails__Ref )
            {
                var objAsThis = (SdcDetails__Ref) obj;
                return Equals(objAsThis);
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Hashes GuidString, consistent with Equals.
        /// </summary>
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }
    }
}
