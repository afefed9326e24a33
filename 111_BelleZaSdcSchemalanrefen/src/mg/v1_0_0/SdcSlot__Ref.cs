/*
 * Stores a slot reference as a "SLOT:<id>" string and converts it to and from geometry and general
 * refs by passing the string through, widening implicitly and narrowing explicitly. The
 * constructors set the prefix. GuidString, AsGuid, equality and hashing read only the text after
 * the last colon.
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
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSlot__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcSlot__Ref : ISdc__Ref
	{
		
		public const string Knuckle = "SLOT";
		
		/// <summary>
		/// Narrowing reuses the source text, so a geometry ref whose text has a colon keeps its own
		/// prefix.
		/// </summary>
		public static explicit operator SdcSlot__Ref(SdcGeometry__Ref source)
		{
		    return new SdcSlot__Ref(source.AsString);
		}
		public static implicit operator SdcGeometry__Ref(SdcSlot__Ref source)
		{
		    return new SdcGeometry__Ref(source.AsString);
		}
		public static explicit operator SdcSlot__Ref(Sdc__Ref source)
		{
		    return new SdcSlot__Ref(source.AsString);
		}
		public static implicit operator Sdc__Ref(SdcSlot__Ref source)
		{
		    return new Sdc__Ref(source.AsString);
		}

	    public SdcSlot__Ref(string value)
	    {
	        // Contains(":") decides: "SLOT:5" and "X:5" stay as given, while "5" becomes "SLOT:5".
	        if (value.Contains(":"))
	        {
	            this.AsString = value;
	            return;
	        }

	        this.AsString = "SLOT:" + value;
	    }

	    public SdcSlot__Ref(Guid source)
	    {
	        this.AsString = "SLOT:" + source.ToString();
	    }
	    
		/// <summary>
		/// Parameterless construction gives each ref a new Guid. Default values and array elements
		/// skip it and get a null AsString.
		/// </summary>
		public SdcSlot__Ref() : this(Guid.NewGuid()) { }
        
		public string AsString {get;init;}
		
		[JsonIgnore]
		public Guid AsGuid {
			get { return Guid.Parse(this.GuidString); }
		}
		public string GuidString {
			get { return this.AsString.Split(':').Last(); }
		}
		
		public override string ToString() { return AsString; }
		
		public static bool operator ==(SdcSlot__Ref lhs, SdcSlot__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }
 
        public static bool operator !=(SdcSlot__Ref lhs, SdcSlot__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }
		
		public bool Equals(SdcSlot__Ref other)
        {
            return GuidString == other.GuidString;
        }
 
        public override bool Equals(Object obj)
        {
            // The pattern test returns false for null and for boxed refs of other types, even when
            // their ids agree.
            if (obj is SdcSlot__Ref)
            {
                SdcSlot__Ref t = (SdcSlot__Ref) obj;
                return Equals(t);
            }
            
            return false;
        }
 
        public override int GetHashCode()
        {
            return this.GuidString.GetHashCode();
        }

		public static SdcSlot__Ref Empty = new SdcSlot__Ref(Guid.Empty);
		
        public static readonly Type TypeReferredTo = typeof(SdcSlot);
    }

}
