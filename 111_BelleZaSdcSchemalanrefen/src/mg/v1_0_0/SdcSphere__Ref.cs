/*
 * Represents a reference to a sphere as a "SPHERE:<id>" string. Implicit casts widen it to
 * surface, geometry and general refs, and explicit casts narrow them back; each gives AsString to
 * the other type's string constructor. GuidString, AsGuid, ==, Equals and GetHashCode all work on
 * the text after the last colon.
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
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSphere__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcSphere__Ref : ISdc__Ref
	{
		
		public const string Knuckle = "SPHERE";
		
		/// <summary>
		/// Narrowing from a surface ref keeps the surface text when it holds a colon; nothing
		/// confirms that a sphere is meant.
		/// </summary>
		public static explicit operator SdcSphere__Ref(SdcSurface__Ref source)
		{
		    return new SdcSphere__Ref(source.AsString);
		}
		public static implicit operator SdcSurface__Ref(SdcSphere__Ref source)
		{
		    return new SdcSurface__Ref(source.AsString);
		}
		public static explicit operator SdcSphere__Ref(SdcGeometry__Ref source)
		{
		    return new SdcSphere__Ref(source.AsString);
		}
		public static implicit operator SdcGeometry__Ref(SdcSphere__Ref source)
		{
		    return new SdcGeometry__Ref(source.AsString);
		}
		public static explicit operator SdcSphere__Ref(Sdc__Ref source)
		{
		    return new SdcSphere__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcSphere__Ref source)
		{
		    return new Sdc__Ref(source.AsString);
		}

	    public SdcSphere__Ref(string value)
	    {
	        if (value.Contains(":"))
	        {
	            this.AsString = value;
	            return;
	        }

	        // Bare-id path: "9f" becomes "SPHERE:9f". A null input throws before reaching here.
	        this.AsString = "SPHERE:" + value;
	    }

	    public SdcSphere__Ref(Guid source)
	    {
	        this.AsString = "SPHERE:" + source.ToString();
	    }
	    
		public SdcSphere__Ref() : this(Guid.NewGuid()) { }
        
		public string AsString {get;init;}
		
		[JsonIgnore]
		public Guid AsGuid {
			get { return Guid.Parse(this.GuidString); }
		}
		public string GuidString {
			// Takes the last piece after splitting on ':', so "SPHERE:abc" gives "abc". A string
			// without a colon is returned whole.
			get { return this.AsString.Split(':').Last(); }
		}
		
		public override string ToString() { return AsString; }
		
		public static bool operator ==(SdcSphere__Ref lhs, SdcSphere__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }
 
        public static bool operator !=(SdcSphere__Ref lhs, SdcSphere__Ref rhs)
        {
            // Mirrors ==, so refs with mixed prefixes and the same trailing text count as equal.
            return lhs.GuidString != rhs.GuidString;
        }
		
		public bool Equals(SdcSphere__Ref other)
        {
            return GuidString == other.GuidString;
        }
 
        public override bool Equals(Object obj)
        {
            if (obj is SdcSphere__Ref)
            {
                SdcSphere__Ref t = (SdcSphere__Ref) obj;
                return Equals(t);
            }
            
            return false;
        }
 
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }

		/// <summary>
		/// Sentinel built from Guid.Empty through the Guid constructor. Any sphere ref with the
		/// same trailing text equals it.
		/// </summary>
		public static SdcSphere__Ref Empty = new SdcSphere__Ref(Guid.Empty);
		
        public static readonly Type TypeReferredTo = typeof(SdcSphere);
    }

}
