/*
 * Wraps an identifier string of the form PREFIX:value, with SNAPSHOTCONTEXT as the default prefix,
 * in an immutable struct. The struct converts explicitly from and implicitly to the snapshot,
 * business-entity, abstract business-entity and generic reference types. The constructors either
 * keep an incoming prefixed string or build one. GuidString and AsGuid read the text after the
 * last colon, and equality and hashing use only that segment, so the prefix never affects
 * comparisons.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.ComponentModel;
using System.Linq;
using System;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSnapshotContext__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSnapshotContext__Ref : ISdc__Ref
    {
        /// <summary>
        /// Shared placeholder built from Guid.Empty through the Guid constructor. It equals any
        /// other ref of this type whose last segment is the same GUID text.
        /// </summary>
        static public SdcSnapshotContext__Ref Empty = new SdcSnapshotContext__Ref(System.Guid.Empty);
        static public readonly Type TypeReferredTo = typeof(SdcSnapshotContext);
            
        /// <summary>
        /// Type prefix for this reference. The constructors below spell the same text as literals,
        /// so a change here must be repeated there.
        /// </summary>
        public const string Knuckle = "SNAPSHOTCONTEXT";
        
        /// <summary>
        /// Narrowing reuses the source's whole string. Since that string contains a colon, the
        /// constructor stores it unchanged, so the result keeps whatever prefix the source had:
        /// SNAPSHOT:x stays SNAPSHOT:x.
        /// </summary>
        public static explicit operator SdcSnapshotContext__Ref(SdcSnapshot__Ref source)
        {
            return new SdcSnapshotContext__Ref(source.AsString);
        }

        /// <summary>
        /// SdcSnapshot__Ref's string constructor sees the colon and keeps SNAPSHOTCONTEXT:x as is,
        /// so the context prefix survives widening and an explicit cast back gives an equal ref.
        /// </summary>
        public static implicit operator SdcSnapshot__Ref(SdcSnapshotContext__Ref source)
        {
            return new SdcSnapshot__Ref(source.AsString);
        }

        public static explicit operator SdcSnapshotContext__Ref(SdcBusinessEntity__Ref source)
        {
            return new SdcSnapshotContext__Ref(source.AsString);
        }
        
        public static implicit operator SdcBusinessEntity__Ref(SdcSnapshotContext__Ref source)
        {
            return new SdcBusinessEntity__Ref(source.AsString);
        }

        public static explicit operator SdcSnapshotContext__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcSnapshotContext__Ref(source.AsString);
        }
        
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcSnapshotContext__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcSnapshotContext__Ref(Sdc__Ref source)
        {
            return new SdcSnapshotContext__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcSnapshotContext__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
            
        /// <summary>
        /// A value containing any colon is taken verbatim, otherwise the prefix is added, so "abc"
        /// becomes "SNAPSHOTCONTEXT:abc". A null value throws at Contains.
        /// </summary>
        public SdcSnapshotContext__Ref(string value)
        {
            if (value.Contains(":"))
            {
                this.AsString = value;
            }
            else
            {
                this.AsString = "SNAPSHOTCONTEXT" + ":" + value;
            }
        }

        public SdcSnapshotContext__Ref(Guid source)
        {
                // Guid.ToString gives the hyphenated 36-character form, which Guid.Parse in AsGuid
                // reads back.
                this.AsString = "SNAPSHOTCONTEXT"+":"+source.ToString();
        }

        /// <summary>
        /// Each parameterless construction draws a fresh random GUID.
        /// default(SdcSnapshotContext__Ref) skips this constructor and leaves AsString null.
        /// </summary>
        public SdcSnapshotContext__Ref():this(Guid.NewGuid())
        {
        }
            
        /// <summary>
        /// Because the setter is init, an object initializer or with-expression can replace the
        /// string without the prefixing step.
        /// </summary>
        public string AsString { get; init; }
        
        [JsonIgnore()]
        public Guid AsGuid
        {
            get
            {
                // Throws FormatException when the last segment is not GUID text, for example for a
                // ref built from "abc".
                return Guid.Parse(this.GuidString);
            }
        }
        
        public string GuidString
        {
            get
            {
                // Keeps only the piece after the last colon, so "A:B:C" gives "C", and a string
                // with no colon comes back whole.
                return this.AsString.Split(':').Last();
            }
        }        
        
        public override string ToString()
        {
            return this.AsString;
        }
        
        public static bool operator == (SdcSnapshotContext__Ref lhs, SdcSnapshotContext__Ref rhs)
        {
            // Only the last segments are compared, with ordinal, case-sensitive string equality.
            // SNAPSHOT:g and SNAPSHOTCONTEXT:g held in this type are therefore equal, while upper-
            // and lower-case GUID text differ.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcSnapshotContext__Ref lhs, SdcSnapshotContext__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }                            

        public bool Equals(SdcSnapshotContext__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            // Only a boxed value of this same struct can match. Other reference structs return
            // false even when they carry the same GUID.
            if (obj is SdcSnapshotContext__Ref)
            {
                var srcobj = (SdcSnapshotContext__Ref)obj;
                return this.Equals((SdcSnapshotContext__Ref)srcobj);
            }
            else
            {
                return false;
            }
        }

        public override int GetHashCode()
        {
            // Hashes the same segment that equality uses, so equal refs land in the same
            // dictionary bucket.
            return this.GuidString.GetHashCode();
        }
    }
}
