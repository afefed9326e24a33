/*
 * Holds a SNAPSHOT-prefixed identifier string as an immutable value. It narrows explicitly from,
 * and widens implicitly to, the business-entity, abstract business-entity and generic reference
 * types. Incoming strings keep any prefix they already have, and bare values get SNAPSHOT:
 * prepended. Identity for equality and hashing is the text after the last colon.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.ComponentModel;
using System.Linq;
using System;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSnapshot__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSnapshot__Ref : ISdc__Ref
    {
        /// <summary>
        /// Placeholder ref built from Guid.Empty through the Guid constructor.
        /// </summary>
        static public SdcSnapshot__Ref Empty = new SdcSnapshot__Ref(System.Guid.Empty);
        /// <summary>
        /// Points at the ISdcSnapshot interface rather than a concrete class.
        /// </summary>
        static public readonly Type TypeReferredTo = typeof(ISdcSnapshot);
            
        /// <summary>
        /// Prefix text, which the constructors repeat as literals and so must change together with
        /// it.
        /// </summary>
        public const string Knuckle = "SNAPSHOT";
        
        /// <summary>
        /// The source string is kept verbatim when it has a colon, so a narrowed business-entity
        /// ref keeps its own prefix.
        /// </summary>
        public static explicit operator SdcSnapshot__Ref(SdcBusinessEntity__Ref source)
        {
            return new SdcSnapshot__Ref(source.AsString);
        }
        
        /// <summary>
        /// Widening hands over AsString unchanged. The target's constructor decides whether the
        /// SNAPSHOT prefix is kept.
        /// </summary>
        public static implicit operator SdcBusinessEntity__Ref(SdcSnapshot__Ref source)
        {
            return new SdcBusinessEntity__Ref(source.AsString);
        }

        public static explicit operator SdcSnapshot__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcSnapshot__Ref(source.AsString);
        }
        
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcSnapshot__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcSnapshot__Ref(Sdc__Ref source)
        {
            return new SdcSnapshot__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcSnapshot__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
            
        /// <summary>
        /// A value containing a colon is stored as is, otherwise it is prefixed, so "1234" becomes
        /// "SNAPSHOT:1234". Null input throws.
        /// </summary>
        public SdcSnapshot__Ref(string value)
        {
            if (value.Contains(":"))
            {
                this.AsString = value;
            }
            else
            {
                this.AsString = "SNAPSHOT" + ":" + value;
            }
        }

        public SdcSnapshot__Ref(Guid source)
        {
                // The GUID is written in its hyphenated form, so GuidString round-trips through
                // Guid.Parse.
                this.AsString = "SNAPSHOT"+":"+source.ToString();
        }

        /// <summary>
        /// Each parameterless construction mints a new random GUID, so two such refs never compare
        /// equal.
        /// </summary>
        public SdcSnapshot__Ref():this(Guid.NewGuid())
        {
        }
            
        public string AsString { get; init; }
        
        [JsonIgnore()]
        public Guid AsGuid
        {
            get
            {
                // Throws FormatException when the trailing segment is not a GUID.
                return Guid.Parse(this.GuidString);
            }
        }
        
        public string GuidString
        {
            get
            {
                // Splits on every colon and keeps the final piece. With no colon, the whole string
                // is returned.
                return this.AsString.Split(':').Last();
            }
        }        
        
        public override string ToString()
        {
            return this.AsString;
        }
        
        public static bool operator == (SdcSnapshot__Ref lhs, SdcSnapshot__Ref rhs)
        {
            // Prefixes are ignored, so SNAPSHOTCONTEXT:g stored in this type equals SNAPSHOT:g.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcSnapshot__Ref lhs, SdcSnapshot__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }                            

        public bool Equals(SdcSnapshot__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            // Returns false for null, for other types and for other reference structs, even when
            // their trailing segment matches.
            if (obj is SdcSnapshot__Ref)
            {
                var srcobj = (SdcSnapshot__Ref)obj;
                return this.Equals((SdcSnapshot__Ref)srcobj);
            }
            else
            {
                return false;
            }
        }

        public override int GetHashCode()
        {
            // Hash is taken from the same segment that equality compares.
            return this.GuidString.GetHashCode();
        }
    }
}
