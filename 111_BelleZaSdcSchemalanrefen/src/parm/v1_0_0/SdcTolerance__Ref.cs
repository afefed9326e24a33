/*
 * Wraps a reference to a tolerance as a prefix:id string. It widens implicitly to the base
 * reference type and narrows explicitly from it, passing AsString whole each way. Equality and
 * hashing read only the id after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcTolerance__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcTolerance__Ref : ISdc__Ref
    {
        public const string Knuckle = "TOLERANCE";

        #region explicit / implicit

        /// <summary>
        /// The string is passed through unchanged, so a base reference with some other prefix keeps
        /// that prefix here.
        /// </summary>
        public static explicit operator SdcTolerance__Ref(Sdc__Ref source) => new SdcTolerance__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcTolerance__Ref source) => new Sdc__Ref(source.AsString);
        #endregion

        public SdcTolerance__Ref(string value)
        {
            // "t1" becomes "TOLERANCE:t1"; "X:t1" is kept as is, since it already contains a
            // colon.
            AsString = value.Contains(":") ? value : $"{Knuckle}:{value}";
        }

        public SdcTolerance__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// Fresh random GUID on each call; default(SdcTolerance__Ref) skips it, leaving AsString
        /// null.
        /// </summary>
        public SdcTolerance__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Text after the last colon, so "TOLERANCE:t1" gives "t1".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        public static bool operator ==(SdcTolerance__Ref lhs, SdcTolerance__Ref rhs)
        {
            // "TOLERANCE:t1" and "X:t1" compare equal, because only the ids are checked,
            // ordinally.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcTolerance__Ref lhs, SdcTolerance__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcTolerance__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (obj is SdcTolerance__Ref t)
                return Equals(t);
            else
                return false;
        }

        public override int GetHashCode()
        {
            // Hashes the id text so that hashing agrees with Equals.
            return GuidString.GetHashCode();
        }

        public static SdcTolerance__Ref Empty = new SdcTolerance__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcTolerance);
    }
}
