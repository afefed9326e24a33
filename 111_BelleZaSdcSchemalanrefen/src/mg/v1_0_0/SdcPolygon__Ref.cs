/*
 * Holds a polygon reference as a "POLYGON:<id>" string. Unlike the plane, point, polygon3 and
 * sphere refs, it casts only to and from geometry and general refs, implicitly upward and
 * explicitly downward, moving AsString through the string constructors. Equality, hashing and the
 * Guid view all rely on the text after the last colon.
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
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPolygon__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPolygon__Ref : ISdc__Ref
	{
		
		public const string Knuckle = "POLYGON";
		
		/// <summary>
		/// There is no prefix check on narrowing: any text with a colon is accepted unchanged.
		/// </summary>
		public static explicit operator SdcPolygon__Ref(SdcGeometry__Ref source)
		{
		    return new SdcPolygon__Ref(source.AsString);
		}
		public static implicit operator SdcGeometry__Ref(SdcPolygon__Ref source)
		{
		    return new SdcGeometry__Ref(source.AsString);
		}
		public static explicit operator SdcPolygon__Ref(Sdc__Ref source)
		{
		    return new SdcPolygon__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcPolygon__Ref source)
		{
		    return new Sdc__Ref(source.AsString);
		}

	    public SdcPolygon__Ref(string value)
	    {
	        if (value.Contains(":"))
	        {
	            this.AsString = value;
	            return;
	        }

	        // Adds the prefix only to bare ids, so "12ab" becomes "POLYGON:12ab".
	        this.AsString = "POLYGON:" + value;
	    }

	    public SdcPolygon__Ref(Guid source)
	    {
	        this.AsString = "POLYGON:" + source.ToString();
	    }
	    
		public SdcPolygon__Ref() : this(Guid.NewGuid()) { }
        
		public string AsString {get;init;}
		
		[JsonIgnore]
		public Guid AsGuid {
			// Guid.Parse throws FormatException for a tail that is not a Guid, such as "abc".
			get { return Guid.Parse(this.GuidString); }
		}
		public string GuidString {
			// Splits on every colon and keeps the last piece, so "POLYGON:a:b" gives "b", which
			// then decides equality.
			get { return this.AsString.Split(':').Last(); }
		}
		
		public override string ToString() { return AsString; }
		
		/// <summary>
		/// Takes copies of both structs. A default-valued side has a null AsString and throws here.
		/// </summary>
		public static bool operator ==(SdcPolygon__Ref lhs, SdcPolygon__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }
 
        public static bool operator !=(SdcPolygon__Ref lhs, SdcPolygon__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }
		
		public bool Equals(SdcPolygon__Ref other)
        {
            return GuidString == other.GuidString;
        }
 
        public override bool Equals(Object obj)
        {
            if (obj is SdcPolygon__Ref)
            {
                SdcPolygon__Ref t = (SdcPolygon__Ref) obj;
                return Equals(t);
            }
            
            return false;
        }
 
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }

		public static SdcPolygon__Ref Empty = new SdcPolygon__Ref(Guid.Empty);
		
        public static readonly Type TypeReferredTo = typeof(SdcPolygon);
    }

}
