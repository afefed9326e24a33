/*
 * Wraps a typed string reference to an artifact data object in the form prefix colon id, for use
 * as a JSON value and through a TypeConverter. Constructors add the ARTIFACTDATAOBJECT prefix to
 * bare ids. Conversion operators pass the same string to the broader reference types implicitly
 * and back from them explicitly. Equality, hashing and AsGuid read only the text after the last
 * colon, so the prefix never affects comparison.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0 
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcArtifactDataObject__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcArtifactDataObject__Ref : ISdc__Ref
    {
        public const string Knuckle = "ARTIFACTDATAOBJECT";
        public static readonly System.Type TypeReferredTo = typeof(SdcArtifactDataObject);
        /// <summary>
        /// Each conversion passes AsString through unchanged. When that string holds a colon, the
        /// receiving constructor keeps it as it is, so a prefix from another type is carried along
        /// and not replaced.
        /// </summary>
        public static explicit operator SdcArtifactDataObject__Ref (SdcDataObject__Ref source) { return new SdcArtifactDataObject__Ref (source.AsString); }
        public static implicit operator SdcDataObject__Ref (SdcArtifactDataObject__Ref source) { return new SdcDataObject__Ref (source.AsString); }
        public static explicit operator SdcArtifactDataObject__Ref (SdcDataObjectAbstract__Ref source) { return new SdcArtifactDataObject__Ref (source.AsString); }
        public static implicit operator SdcDataObjectAbstract__Ref (SdcArtifactDataObject__Ref source) { return new SdcDataObjectAbstract__Ref (source.AsString); }
        public static explicit operator SdcArtifactDataObject__Ref (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) { return new SdcArtifactDataObject__Ref (source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref (SdcArtifactDataObject__Ref source) { return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref (source.AsString); }
        public static explicit operator SdcArtifactDataObject__Ref (Sdc__Ref source) { return new SdcArtifactDataObject__Ref (source.AsString); }
        public static implicit operator Sdc__Ref (SdcArtifactDataObject__Ref source) { return new Sdc__Ref (source.AsString); }

        /// <summary>
        /// A value that contains any colon is stored unchanged, and any other value gets the
        /// prefix. For example, "1234" becomes "ARTIFACTDATAOBJECT:1234" and "X:1234" stays as
        /// given. The value must not be null, because Contains is called on it.
        /// </summary>
        public SdcArtifactDataObject__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"ARTIFACTDATAOBJECT:{value}";
        }

        public SdcArtifactDataObject__Ref(Guid source)
        {
            AsString = $"ARTIFACTDATAOBJECT:{source.ToString()}";
        }

        /// <summary>
        /// Each call creates a fresh random id, so new SdcArtifactDataObject__Ref() never matches
        /// Empty. default(SdcArtifactDataObject__Ref) skips this constructor and leaves AsString
        /// null.
        /// </summary>
        public SdcArtifactDataObject__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Takes the part after the last colon, so "A:B:c" gives "c", and a string with no colon
        /// gives the whole string.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Compares ids only, so "ARTIFACTDATAOBJECT:x" and "DATAOBJECT:x" held in this type are
        /// equal.
        /// </summary>
        public static bool operator ==(SdcArtifactDataObject__Ref lhs, SdcArtifactDataObject__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcArtifactDataObject__Ref lhs, SdcArtifactDataObject__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcArtifactDataObject__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj)
        {
            if (obj is SdcArtifactDataObject__Ref)
            {
                var other = (SdcArtifactDataObject__Ref)obj;
                return Equals(other);
            }
            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }

        public static SdcArtifactDataObject__Ref Empty = new SdcArtifactDataObject__Ref(Guid.Empty);
    }
}
