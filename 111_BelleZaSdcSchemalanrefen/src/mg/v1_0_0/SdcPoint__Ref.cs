/*
 * Holds a typed reference to a point as a "POINT:<id>" string. Curve, geometry and general refs
 * accept it through implicit widening casts and give it back through explicit ones, with only the
 * string passed across. Equality, hashing and the Guid view rest on the text after the last colon,
 * which the Guid and string constructors set up.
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
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPoint__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPoint__Ref : ISdc__Ref
	{
		
		/// <summary>
		/// Matches the prefix the constructors write, though they use the literal rather than this
		/// constant.
		/// </summary>
		public const string Knuckle = "POINT";
		
		/// <summary>
		/// Once the source text holds a colon it is kept unchanged, so narrowing does not check
		/// that it names a point.
		/// </summary>
		public static explicit operator SdcPoint__Ref(SdcCurve__Ref source)
		{
		    return new SdcPoint__Ref(source.AsString);
		}
		public static implicit operator SdcCurve__Ref(SdcPoint__Ref source)
		{
		    return new SdcCurve__Ref(source.AsString);
		}
		public static explicit operator SdcPoint__Ref(SdcGeometry__Ref source)
		{
		    return new SdcPoint__Ref(source.AsString);
		}
		public static implicit operator SdcGeometry__Ref(SdcPoint__Ref source)
		{
		    return new SdcGeometry__Ref(source.AsString);
		}
		public static explicit operator SdcPoint__Ref(Sdc__Ref source)
		{
		    return new SdcPoint__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcPoint__Ref source)
		{
		    return new Sdc__Ref(source.AsString);
		}

	    public SdcPoint__Ref(string value)
	    {
	        if (value.Contains(":"))
	        {
	            this.AsString = value;
	            return;
	        }

	        // Reached only for text without a colon, so "7f" becomes "POINT:7f".
	        this.AsString = "POINT:" + value;
	    }

	    public SdcPoint__Ref(Guid source)
	    {
	        this.AsString = "POINT:" + source.ToString();
	    }
	    
		public SdcPoint__Ref() : this(Guid.NewGuid()) { }
        
		public string AsString {get;init;}
		
		[JsonIgnore]
		public Guid AsGuid {
			// Throws FormatException when the trailing text is not a Guid, as for "POINT:abc".
			get { return Guid.Parse(this.GuidString); }
		}
		public string GuidString {
			get { return this.AsString.Split(':').Last(); }
		}
		
		public override string ToString() { return AsString; }
		
		public static bool operator ==(SdcPoint__Ref lhs, SdcPoint__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }
 
        public static bool operator !=(SdcPoint__Ref lhs, SdcPoint__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }
		
		public bool Equals(SdcPoint__Ref other)
        {
            return GuidString == other.GuidString;
        }
 
        public override bool Equals(Object obj)
        {
            if (obj is SdcPoint__Ref)
            {
                SdcPoint__Ref t = (SdcPoint__Ref) obj;
                return Equals(t);
            }
            
            return false;
        }
 
        public override int GetHashCode()
        {
            // Hashes only the trailing text, which keeps it consistent with Equals. Refs that
            // differ only by prefix share a bucket and match.
            return this.GuidString.GetHashCode();
        }

		public static SdcPoint__Ref Empty = new SdcPoint__Ref(Guid.Empty);
		
        public static readonly Type TypeReferredTo = typeof(SdcPoint);
    }

}
