/*
 * Defines a sample as a JSON object mapping names to business-entity and file references, plus
 * reference structs for samples and part samples, each holding text of the form "PREFIX:id". Both
 * structs add their prefix only when the given text has no colon. Both compare and hash by the
 * text after the last colon, so the prefix plays no part in equality. Each converts implicitly to
 * its more general reference types and explicitly back from them, passing AsString through the
 * target's string constructor.
 */
namespace BelleZa.SdcSchema.lanrefen.ws.mr.v1_0_0
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using Newtonsoft.Json;
    using BelleZa.SdcSchema;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.ws.mr.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPartSamples__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPartSamples__Ref : ISdc__Ref
    {
        /// <summary>
        /// Text with a colon is kept whole, so "OTHER:x" stays as is while "x" becomes
        /// "PARTSAMPLES:x"; a null value throws at Contains.
        /// </summary>
        public SdcPartSamples__Ref(string value)
        {
            if (value.Contains(":"))
            {
                this.AsString = value;
            }
            else
            {
                this.AsString = "PARTSAMPLES:" + value;
            }
        }

        public SdcPartSamples__Ref(Guid source)
        {
            this.AsString = "PARTSAMPLES:" + source.ToString();
        }

        /// <summary>
        /// Each call makes a fresh random id; default(SdcPartSamples__Ref) bypasses this and leaves
        /// AsString null.
        /// </summary>
        public SdcPartSamples__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid
        {
            get
            {
                // Throws FormatException when the id part is not GUID text.
                return Guid.Parse(this.GuidString);
            }
        }

        public String GuidString
        {
            get
            {
                // Splits on every colon and keeps the last piece: "PARTSAMPLES:a:b" gives "b", and
                // text without a colon is returned whole.
                return this.AsString.Split(new char[] { ':' }).Last();
            }
        }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// Two references with different prefixes but the same last piece count as equal.
        /// </summary>
        public static bool operator ==(SdcPartSamples__Ref lhs, SdcPartSamples__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcPartSamples__Ref lhs, SdcPartSamples__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcPartSamples__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// A boxed value of any other type, or null, gives false.
        /// </summary>
        public override bool Equals(object? obj)
        {
            if (obj is SdcPartSamples__Ref)
            {
                var t = (SdcPartSamples__Ref)obj;
                return this.Equals(t);
            }

            return false;
        }

        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }

        /// <summary>
        /// Built from Guid.Empty, so it equals every reference of this type whose last piece is
        /// that GUID's text.
        /// </summary>
        public static SdcPartSamples__Ref Empty = new SdcPartSamples__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcPartSamples);

        /// <summary>
        /// Same text as the prefix the constructors add.
        /// </summary>
        public const string Knuckle = "PARTSAMPLES";
        /// <summary>
        /// Coming in, a source text that contains a colon is kept unchanged, so the result carries
        /// the source's prefix; equality still matches on the id alone.
        /// </summary>
        public static explicit operator SdcPartSamples__Ref(SdcBusinessEntity__Ref source)
        {
            return new SdcPartSamples__Ref(source.AsString);
        }
        public static implicit operator SdcBusinessEntity__Ref(SdcPartSamples__Ref source)
        {
            return new SdcBusinessEntity__Ref(source.AsString);
        }
        public static explicit operator SdcPartSamples__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcPartSamples__Ref(source.AsString);
        }
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcPartSamples__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
        public static explicit operator SdcPartSamples__Ref(Sdc__Ref source)
        {
            return new SdcPartSamples__Ref(source.AsString);
        }
        public static implicit operator Sdc__Ref(SdcPartSamples__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
    }

    [JsonObject]
    public class SdcSample : ISdcSample
    {
        public SdcSample()
        {
        }

        /// <summary>
        /// Values are reference structs, so each entry names an entity by its id text rather than
        /// holding the entity.
        /// </summary>
        [JsonProperty("properties")]
        public Dictionary<System.String, SdcBusinessEntity__Ref> Properties { get; set; } = new Dictionary<System.String, SdcBusinessEntity__Ref>();

        [JsonProperty("files")]
        public Dictionary<System.String, SdcFile__Ref> Files { get; set; } = new Dictionary<System.String, SdcFile__Ref>();

        /// <summary>
        /// New dictionaries with the same keys, and the readonly struct values are copied along, so
        /// changing either copy's dictionaries leaves the other untouched.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcSample
            {
                Properties = this.Properties.ToDictionary(entry => entry.Key, entry => entry.Value),
                Files = this.Files.ToDictionary(entry => entry.Key, entry => entry.Value)
            };
        }

        /// <summary>
        /// Returns the constant below, the same tag for every sample.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.ws.mr:Sample-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Sample";
    }

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSample__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSample__Ref : ISdc__Ref
    {
        /// <summary>
        /// Text with a colon is stored as given; "x" becomes "SAMPLE:x".
        /// </summary>
        public SdcSample__Ref(string value)
        {
            if (value.Contains(":"))
            {
                this.AsString = value;
            }
            else
            {
                this.AsString = "SAMPLE:" + value;
            }
        }

        public SdcSample__Ref(Guid source)
        {
            this.AsString = "SAMPLE:" + source.ToString();
        }

        /// <summary>
        /// A fresh random id per call; default(SdcSample__Ref) bypasses this and leaves AsString
        /// null.
        /// </summary>
        public SdcSample__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid
        {
            get
            {
                // Throws FormatException when the id part is not GUID text.
                return Guid.Parse(this.GuidString);
            }
        }

        public String GuidString
        {
            get
            {
                // The piece after the last colon: "SAMPLE:1234" gives "1234".
                return this.AsString.Split(new char[] { ':' }).Last();
            }
        }

        public override string ToString()
        {
            return this.AsString;
        }

        /// <summary>
        /// Compares ids only, ignoring the prefix.
        /// </summary>
        public static bool operator ==(SdcSample__Ref lhs, SdcSample__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcSample__Ref lhs, SdcSample__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcSample__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// False for null and for any boxed value that is not a SdcSample__Ref.
        /// </summary>
        public override bool Equals(object? obj)
        {
            if (obj is SdcSample__Ref)
            {
                var t = (SdcSample__Ref)obj;
                return this.Equals(t);
            }

            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return this.GuidString.GetHashCode();
        }

        /// <summary>
        /// Built from Guid.Empty; equal to every sample reference whose last piece matches it.
        /// </summary>
        public static SdcSample__Ref Empty = new SdcSample__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcSample);

        /// <summary>
        /// Same text as the prefix the constructors add.
        /// </summary>
        public const string Knuckle = "SAMPLE";
        /// <summary>
        /// Only the base reference type converts to and from a sample reference; going back in,
        /// text with a colon keeps its prefix.
        /// </summary>
        public static explicit operator SdcSample__Ref(Sdc__Ref source)
        {
            return new SdcSample__Ref(source.AsString);
        }
        public static implicit operator Sdc__Ref(SdcSample__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
    }
}
