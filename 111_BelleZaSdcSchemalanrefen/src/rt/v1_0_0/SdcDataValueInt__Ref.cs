/*
 * Typed reference to an SdcDataValueInt, stored as a "DATAVALUEINT:<guid>" string in an immutable
 * struct. GuidString, AsGuid, equality and hashing all work from the text after the last colon. It
 * converts implicitly up to SdcDataReference__Ref and to the general Sdc__Ref, and explicitly back
 * down from either. The downward conversions hand the source's AsString to the string constructor
 * without checking its prefix.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDataValueInt__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcDataValueInt__Ref : ISdc__Ref
    {
        public const string Knuckle = "DATAVALUEINT";
        /// <summary>
        /// Only the constructors or an init set this; default(SdcDataValueInt__Ref) leaves it null,
        /// so every member that reads it needs a constructed value.
        /// </summary>
        public string AsString { get; init; }
        /// <summary>
        /// AsGuid parses GuidString with Guid.Parse, which throws FormatException when the text is
        /// not a GUID; it is kept out of JSON.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); }}
        /// <summary>
        /// Last colon-separated piece: "DATAVALUEINT:ab12" gives "ab12".
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); }}

        public static explicit operator SdcDataValueInt__Ref(SdcDataReference__Ref source)
        {
            return new SdcDataValueInt__Ref(source.AsString);
        }

        /// <summary>
        /// The text always holds a colon, so the SdcDataReference__Ref constructor keeps the
        /// DATAVALUEINT prefix rather than writing its own.
        /// </summary>
        public static implicit operator SdcDataReference__Ref(SdcDataValueInt__Ref source)
        {
            return new SdcDataReference__Ref(source.AsString);
        }

        public static explicit operator SdcDataValueInt__Ref(Sdc__Ref source)
        {
            return new SdcDataValueInt__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcDataValueInt__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        public SdcDataValueInt__Ref(string value)
        {
            // Text with a colon is stored untouched. Otherwise the prefix is added, so "ab12"
            // becomes "DATAVALUEINT:ab12".
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }
            AsString = $"DATAVALUEINT:{value}";
        }

        // Constructor to create a DataValueInt from a GUID
        public SdcDataValueInt__Ref(System.Guid source)
        {
            AsString = $"DATAVALUEINT:{source.ToString()}";
        }

        // New instance generator
        public SdcDataValueInt__Ref() : this(Guid.NewGuid()) { }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// The prefix plays no part: two refs are equal when their GuidString texts match
        /// ordinally.
        /// </summary>
        public static bool operator ==(SdcDataValueInt__Ref lhs, SdcDataValueInt__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcDataValueInt__Ref lhs, SdcDataValueInt__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Static instance made from Guid.Empty.
        /// </summary>
        public static SdcDataValueInt__Ref Empty = new SdcDataValueInt__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcDataValueInt);
        public bool Equals(SdcDataValueInt__Ref other)
        {
            return GuidString == other.GuidString;
        }
        public override bool Equals(object? obj)
        {
            if ( obj is SdcDataValueInt__Ref )
            {
                var objAsThis = (SdcDataValueInt__Ref) obj;
                return Equals(objAsThis);
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Kept in step with Equals by hashing GuidString, so refs that compare equal land in the
        /// same hash bucket.
        /// </summary>
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }
    }
}
