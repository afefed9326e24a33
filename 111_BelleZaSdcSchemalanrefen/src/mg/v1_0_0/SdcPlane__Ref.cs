/*
 * Holds a typed reference to a plane as one "PLANE:<id>" string. The constructors add the prefix.
 * GuidString and AsGuid read back the text after the last colon, and equality and hashing use only
 * that text. Implicit casts widen the ref to surface, geometry and general refs, and explicit
 * casts narrow back; each passes AsString through the target's string constructor.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using System.Net.Http;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPlane__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPlane__Ref : ISdc__Ref
	{
		
		public const string Knuckle = "PLANE";
		
		public static explicit operator SdcPlane__Ref(SdcSurface__Ref source)
		{
		    return new SdcPlane__Ref(source.AsString);
		}
		public static implicit operator SdcSurface__Ref(SdcPlane__Ref source)
		{
		    return new SdcSurface__Ref(source.AsString);
		}
		public static explicit operator SdcPlane__Ref(SdcGeometry__Ref source)
		{
		    return new SdcPlane__Ref(source.AsString);
		}
		public static implicit operator SdcGeometry__Ref(SdcPlane__Ref source)
		{
		    return new SdcGeometry__Ref(source.AsString);
		}
		public static explicit operator SdcPlane__Ref(Sdc__Ref source)
		{
		    return new SdcPlane__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcPlane__Ref source)
		{
		    return new Sdc__Ref(source.AsString);
		}

	    public SdcPlane__Ref(string value)
	    {
	        // Text that has any colon is kept whole, whatever its prefix, while "abc" becomes
	        // "PLANE:abc". A null value throws NullReferenceException at this check.
	        if (value.Contains(":"))
	        {
	            this.AsString = value;
	            return;
	        }

	        this.AsString = "PLANE:" + value;
	    }

	    public SdcPlane__Ref(Guid source)
	    {
	        this.AsString = "PLANE:" + source.ToString();
	    }
	    
		/// <summary>
		/// Makes a new Guid on each call. default(SdcPlane__Ref) skips this constructor and leaves
		/// AsString null.
		/// </summary>
		public SdcPlane__Ref() : this(Guid.NewGuid()) { }
        
		public string AsString {get;init;}
		
		[JsonIgnore]
		public Guid AsGuid {
			get { return Guid.Parse(this.GuidString); }
		}
		public string GuidString {
			// Returns the text after the last colon, so "PLANE:a:b" gives "b". A string with no
			// colon is returned whole.
			get { return this.AsString.Split(':').Last(); }
		}
		
		public override string ToString() { return AsString; }
		
		public static bool operator ==(SdcPlane__Ref lhs, SdcPlane__Ref rhs)
        {
            // Prefixes are ignored, so "PLANE:x" equals a plane ref whose text is "SURFACE:x". The
            // comparison is ordinal and case-sensitive.
            return lhs.GuidString == rhs.GuidString;
        }
 
        public static bool operator !=(SdcPlane__Ref lhs, SdcPlane__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }
		
		public bool Equals(SdcPlane__Ref other)
        {
            return GuidString == other.GuidString;
        }
 
        public override bool Equals(Object obj)
        {
            if (obj is SdcPlane__Ref)
            {
                SdcPlane__Ref t = (SdcPlane__Ref) obj;
                return Equals(t);
            }
            
            return false;
        }
 
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }

		public static SdcPlane__Ref Empty = new SdcPlane__Ref(Guid.Empty);
		
        public static readonly Type TypeReferredTo = typeof(SdcPlane);
    }
}
