/*
 * Keeps a reference to a point-list polygon as a "POLYGON3:<id>" string, built the same way as the
 * other ref structs. The constructors build the text, GuidString and AsGuid read the part after
 * the last colon, and ==, Equals and GetHashCode all use that part. Casts link it to surface,
 * geometry and general refs, implicit when widening and explicit when narrowing, and every one
 * passes AsString to a string constructor.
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
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPolygon3__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPolygon3__Ref : ISdc__Ref
	{
		
		public const string Knuckle = "POLYGON3";
		
		/// <summary>
		/// Narrowing copies the text, so a surface ref whose text is "SURFACE:x" yields "SURFACE:x"
		/// here, because the colon skips the prefix step.
		/// </summary>
		public static explicit operator SdcPolygon3__Ref(SdcSurface__Ref source)
		{
		    return new SdcPolygon3__Ref(source.AsString);
		}
		public static implicit operator SdcSurface__Ref(SdcPolygon3__Ref source)
		{
		    return new SdcSurface__Ref(source.AsString);
		}
		public static explicit operator SdcPolygon3__Ref(SdcGeometry__Ref source)
		{
		    return new SdcPolygon3__Ref(source.AsString);
		}
		public static implicit operator SdcGeometry__Ref(SdcPolygon3__Ref source)
		{
		    return new SdcGeometry__Ref(source.AsString);
		}
		public static explicit operator SdcPolygon3__Ref(Sdc__Ref source)
		{
		    return new SdcPolygon3__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcPolygon3__Ref source)
		{
		    return new Sdc__Ref(source.AsString);
		}

	    public SdcPolygon3__Ref(string value)
	    {
	        if (value.Contains(":"))
	        {
	            this.AsString = value;
	            return;
	        }

	        this.AsString = "POLYGON3:" + value;
	    }

	    public SdcPolygon3__Ref(Guid source)
	    {
	        // The Guid text is in the default hyphenated form, so the result is "POLYGON3:"
	        // followed by 36 characters.
	        this.AsString = "POLYGON3:" + source.ToString();
	    }
	    
		public SdcPolygon3__Ref() : this(Guid.NewGuid()) { }
        
		public string AsString {get;init;}
		
		[JsonIgnore]
		public Guid AsGuid {
			get { return Guid.Parse(this.GuidString); }
		}
		public string GuidString {
			get { return this.AsString.Split(':').Last(); }
		}
		
		public override string ToString() { return AsString; }
		
		public static bool operator ==(SdcPolygon3__Ref lhs, SdcPolygon3__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }
 
        public static bool operator !=(SdcPolygon3__Ref lhs, SdcPolygon3__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }
		
		public bool Equals(SdcPolygon3__Ref other)
        {
            return GuidString == other.GuidString;
        }
 
        public override bool Equals(Object obj)
        {
            if (obj is SdcPolygon3__Ref)
            {
                // Boxed comparison: null, or any other type, gives false. That includes another
                // ref struct with the same id.
                SdcPolygon3__Ref t = (SdcPolygon3__Ref) obj;
                return Equals(t);
            }
            
            return false;
        }
 
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }

		/// <summary>
		/// Shared sentinel built from Guid.Empty through the Guid constructor. Because this is a
		/// struct, each read hands out a copy.
		/// </summary>
		public static SdcPolygon3__Ref Empty = new SdcPolygon3__Ref(Guid.Empty);
		
        /// <summary>
        /// Links this ref type to SdcPolygon3 at run time.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcPolygon3);
    }

}
