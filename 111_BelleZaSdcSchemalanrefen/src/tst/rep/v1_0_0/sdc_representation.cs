/*
 * A representation that holds named artifacts, plus its typed reference. SdcRepresentation is a
 * business entity with a required Name and a dictionary from string keys to
 * ISdcBusinessEntityAbstract artifacts, which starts empty and is optional in JSON. Clone gives
 * the copy its own dictionary, but both dictionaries point at the same artifact objects.
 * SdcRepresentation__Ref stores REPRESENTATION, colon, id. It converts to and from
 * SdcBusinessEntity__Ref, SdcBusinessEntityAbstract__Ref and Sdc__Ref by passing the string along,
 * and compares by the part after the last colon.
 */
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Net.Http.Headers;
namespace BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0
{
    /// <summary>
    /// A generic class from which specific representations may be realized.
    /// A representation has the role or function associated with it of providing a pattern from which specific model instances of the
    /// representation may be constructed.
    /// </summary>
    [JsonObject]
    public class SdcRepresentation:
    /*
    * Inheritance Section
    */
        ISdcRepresentation,
        BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity,
        BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract,
        BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
        System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.tst.rep:Representation-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "Representation";

        /// <summary>
        /// There is no Required setting, so a JSON object without "artifacts" leaves this empty
        /// dictionary in place.
        /// </summary>
        [JsonProperty("artifacts")]
        public Dictionary<string, ISdcBusinessEntityAbstract> Artifacts { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();

        /// <summary>
        /// Required.Always: reading or writing fails if the name is absent or null; the empty
        /// default passes the check.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        public SdcRepresentation():base(){}

        public  virtual object Clone()
        {
            return new SdcRepresentation(){
                Artifacts = Artifacts.ToDictionary(entry => entry.Key, entry => entry.Value),
                Name = Name
            };
        }

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcRepresentation__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcRepresentation__Ref : ISdc__Ref
    {
        public static readonly Type TypeReferredTo = typeof( SdcRepresentation );

        /// <summary>
        /// Prefix used when an id is given without a colon.
        /// </summary>
        public const string Knuckle = "REPRESENTATION";

        /// <summary>
        /// Narrowing casts from the two business-entity reference types and from Sdc__Ref keep
        /// whatever prefix the source string carries.
        /// </summary>
        public static explicit operator SdcRepresentation__Ref( SdcBusinessEntity__Ref source ) => new SdcRepresentation__Ref( source.AsString );
        public static implicit operator SdcBusinessEntity__Ref( SdcRepresentation__Ref source ) => new SdcBusinessEntity__Ref( source.AsString );
        public static explicit operator SdcRepresentation__Ref( SdcBusinessEntityAbstract__Ref source ) => new SdcRepresentation__Ref( source.AsString );
        public static implicit operator SdcBusinessEntityAbstract__Ref( SdcRepresentation__Ref source ) => new SdcBusinessEntityAbstract__Ref( source.AsString );
        public static explicit operator SdcRepresentation__Ref( Sdc__Ref source ) => new SdcRepresentation__Ref( source.AsString );
        public static implicit operator Sdc__Ref( SdcRepresentation__Ref source ) => new Sdc__Ref( source.AsString );

        public SdcRepresentation__Ref(string value)
        {
            // Example: "r1" becomes "REPRESENTATION:r1", while "X:r1" stays as written.
            if (value.Contains(":")) { AsString = value; }
            else { AsString = $"{Knuckle}:{value}"; }
        }

        public SdcRepresentation__Ref(Guid source) { AsString = $"{Knuckle}:{source}";}

        /// <summary>
        /// Gives a fresh random Guid on each call.
        /// </summary>
        public SdcRepresentation__Ref() : this( Guid.NewGuid() ) { }

        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// For "REPRESENTATION:r1" this is "r1"; AsGuid would throw FormatException on it.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public static SdcRepresentation__Ref Empty = new SdcRepresentation__Ref(Guid.Empty);

        public override string ToString() { return AsString; }

        /// <summary>
        /// References with the same id are equal even when their prefixes differ, for example
        /// "X:r1" and "r1".
        /// </summary>
        public static bool operator ==(SdcRepresentation__Ref lhs, SdcRepresentation__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        public static bool operator !=(SdcRepresentation__Ref lhs, SdcRepresentation__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
        public bool Equals(SdcRepresentation__Ref other) { return GuidString == other.GuidString; }

        public override bool Equals(object obj)
        {
            if (obj is SdcRepresentation__Ref) { SdcRepresentation__Ref other = (SdcRepresentation__Ref)obj; return Equals(other); }
            else { return false; }
        }

        /// <summary>
        /// Matches equality by hashing only the id text.
        /// </summary>
        public override int GetHashCode() { return GuidString.GetHashCode(); }
    }
}
