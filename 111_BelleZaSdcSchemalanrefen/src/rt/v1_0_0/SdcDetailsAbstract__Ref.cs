/*
 * Typed reference to any ISdcDetailsAbstract value, held as "DETAILSABSTRACT:<guid>" text.
 * GuidString is the text after the last colon, AsGuid parses it, and equality and hashing use
 * GuidString alone. Only Sdc__Ref conversions are declared here, with an explicit one in and an
 * implicit one out. The shown details ref types convert to and from this one.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDetailsAbstract__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcDetailsAbstract__Ref : ISdc__Ref
    {
        public const string Knuckle = "DETAILSABSTRACT";
        /// <summary>
        /// A default struct leaves this null, since only the constructors or an init assign it.
        /// </summary>
        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); }}
        /// <summary>
        /// "DETAILSABSTRACT:7c" gives "7c"; text with no colon is returned whole.
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); }}

        public static explicit operator SdcDetailsAbstract__Ref(Sdc__Ref source)
        {
            return new SdcDetailsAbstract__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcDetailsAbstract__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        public SdcDetailsAbstract__Ref(string value)
        {
            // Text with a colon is stored unchanged, so a converted SdcDetails__Ref keeps its
            // "DETAILS:" prefix inside this type.
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }
            // Bare text, for example "7c", becomes "DETAILSABSTRACT:7c".
            AsString = $"DETAILSABSTRACT:{value}";
        }

        // Constructor to create a DetailsAbstract from a GUID
        public SdcDetailsAbstract__Ref(System.Guid source)
        {
            AsString = $"DETAILSABSTRACT:{source.ToString()}";
        }

        // New instance generator
        public SdcDetailsAbstract__Ref() : this(Guid.NewGuid()) { }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// Equality ignores the prefix, so a ref converted from any details ref type equals one
        /// built here from the same GUID text.
        /// </summary>
        public static bool operator ==(SdcDetailsAbstract__Ref lhs, SdcDetailsAbstract__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcDetailsAbstract__Ref lhs, SdcDetailsAbstract__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Static instance from Guid.Empty; SdcDetailsReference uses it as its default Reference.
        /// </summary>
        public static SdcDetailsAbstract__Ref Empty = new SdcDetailsAbstract__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(ISdcDetailsAbstract);
        public bool Equals(SdcDetailsAbstract__Ref other)
        {
            return GuidString == other.GuidString;
        }
        public override bool Equals(object? obj)
        {
            if ( obj is SdcDetailsAbstract__Ref )
            {
                var objAsThis = (SdcDetailsAbstract__Ref) obj;
                return Equals(objAsThis);
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Hashes GuidString to match Equals.
        /// </summary>
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }
    }
}
