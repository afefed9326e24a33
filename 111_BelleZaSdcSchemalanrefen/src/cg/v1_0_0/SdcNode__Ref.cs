#pragma warning disable 1591
using System;
using System.ComponentModel;
using System.Linq;

using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

// Namespace is composite of all the Refable Types associated with this JSON Schema.
namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0 {
	
////////////////////////////////////////////////////////////////////////
/// 
///		Model Object for `cg.cdl:Node__Ref-1.0.0'
///		based upon cg.cdl:Node__Ref-1.0.0.json
///		
///		This source file is automatically generated. 
///	
////////////////////////////////////////////////////////////////////////
	
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcNode__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcNode__Ref:ISdc__Ref {
		/// <summary>
		/// The most general node prefix; the other node handles widen into this type keeping their
		/// own prefix.
		/// </summary>
		public const string Knuckle = "NODE"; // until source Schema supports it
		
		#region Type Conversions
		// Convert to base Sdc__Ref type
		public static explicit operator SdcNode__Ref(Sdc__Ref source) => new SdcNode__Ref(source.AsString);
		/// <summary>
		/// Rewraps the string unchanged, so the prefix and GUID both carry over.
		/// </summary>
		public static implicit operator Sdc__Ref(SdcNode__Ref source) => new Sdc__Ref(source.AsString);
		
		#endregion	// Type Conversions

		#region Instantiation
		// Construct from a formatted non-null string with or without formal prefix (knuckle).
		public SdcNode__Ref(string value){
			// Text containing a colon is kept verbatim, so a handle may hold any kind's prefix. A
			// null value throws.
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = $"{Knuckle}:{value}";
		}
		
		// Construct from a GUID, e.g. `Guid.NewGuid()`.
		public SdcNode__Ref(Guid source) { 
			AsString = $"{Knuckle}:{source}";	
		}
		
		// Construct with a new OID/guid (e.g. `var myRef = new SdcNode__Ref();`)
		public SdcNode__Ref():this(Guid.NewGuid()) {}
		
		// Fields and Properties
		public string AsString { get; init; }
		/// <summary>
		/// Throws FormatException when the last segment is not a GUID.
		/// </summary>
		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
		public string GuidString => AsString.Split(':').Last();
		
		public override string ToString() => AsString;
		
		/// <summary>
		/// Mutable static, and the default every node's NodeRef starts with. default(SdcNode__Ref)
		/// has a null AsString instead.
		/// </summary>
		public static SdcNode__Ref Empty = new SdcNode__Ref(Guid.Empty);
		#endregion	// Instantiation

		#region IComparable and IEquatable
		// Required members of IComparable and IEquatable
		public static bool operator == (SdcNode__Ref lhs, SdcNode__Ref rhs) 
			=>	lhs.GuidString == rhs.GuidString;
		/// <summary>
		/// Equality compares GUID text only, so a "NODE:" handle equals a "SPHERENODE:" handle with
		/// the same GUID.
		/// </summary>
		public static bool operator != (SdcNode__Ref lhs, SdcNode__Ref rhs) 
			=>	lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcNode__Ref other) 
			=> GuidString == other.GuidString;
		public override bool Equals(object? obj) {
			switch(obj) {
			case SdcNode__Ref t: return Equals(t);
			default: return false;
			}
		}
		public override int GetHashCode() => GuidString.GetHashCode();
		#endregion	// IComparable and IEquatable

		#region Reflection Interface
		/// <summary>
		/// Points at the interface, so the handle can stand for any node class.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(ISdcNode);
		#endregion	// Reflection Interface
	}

}
