/*
 * Wraps a reference of the form "DATAREFERENCE:<guid>" in an immutable struct that points at
 * ISdcDataReference values. The constructors build AsString, and every other member reads it back:
 * GuidString takes the text after the last colon, AsGuid parses that text, and equality and
 * hashing use GuidString alone. An explicit conversion from the general Sdc__Ref passes that
 * value's AsString through this type's string constructor. The implicit conversion goes the other
 * way by building an Sdc__Ref from AsString.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDataReference__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcDataReference__Ref : ISdc__Ref
    {
        /// <summary>
        /// Tag text that matches the prefix the constructors put in front of a bare GUID.
        /// </summary>
        public const string Knuckle = "DATAREFERENCE";
        /// <summary>
        /// Set only by the constructors or an init; default(SdcDataReference__Ref) runs no
        /// constructor and leaves this null.
        /// </summary>
        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); }}
        /// <summary>
        /// Splits on ':' and keeps the last piece, so "DATAREFERENCE:1234" gives "1234"; text
        /// without a colon comes back whole.
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); }}

        public static explicit operator SdcDataReference__Ref(Sdc__Ref source)
        {
            return new SdcDataReference__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcDataReference__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        public SdcDataReference__Ref(string value)
        {
            // Text that already has a colon is kept as given, prefix and all, so "DATAVALUEINT:g"
            // stays that way. Only bare text gets the DATAREFERENCE prefix, and a null value
            // throws here.
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }
            AsString = $"DATAREFERENCE:{value}";
        }

        // Constructor to create a DataReference from a GUID
        public SdcDataReference__Ref(System.Guid source)
        {
            AsString = $"DATAREFERENCE:{source.ToString()}";
        }

        // New instance generator
        public SdcDataReference__Ref() : this(Guid.NewGuid()) { }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// Only the text after the last colon is compared, ordinally. Refs with different prefixes
        /// but the same GUID text are therefore equal, while the same GUID written in another
        /// letter case is not.
        /// </summary>
        public static bool operator ==(SdcDataReference__Ref lhs, SdcDataReference__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcDataReference__Ref lhs, SdcDataReference__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Static instance built from Guid.Empty.
        /// </summary>
        public static SdcDataReference__Ref Empty = new SdcDataReference__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(ISdcDataReference);
        public bool Equals(SdcDataReference__Ref other)
        {
            return GuidString == other.GuidString;
        }
        public override bool Equals(object? obj)
        {
            if ( obj is SdcDataReference__Ref )
            {
                var objAsThis = (SdcDataReference__Ref) obj;
                return Equals(objAsThis);
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Hashes the same GuidString that Equals compares, so equal refs hash alike.
        /// </summary>
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }
    }
}
