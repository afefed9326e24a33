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
///		Model Object for `cg.cdl:Polygon__Ref-1.0.0'
///		based upon cg.cdl:Polygon__Ref-1.0.0.json
///		
///		This source file is automatically generated. 
///	
////////////////////////////////////////////////////////////////////////
	
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPolygon__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPolygon__Ref:ISdc__Ref {
		/// <summary>
		/// The prefix written before the GUID in AsString, e.g. "POLYGON:" followed by the GUID
		/// text.
		/// </summary>
		public const string Knuckle = "POLYGON"; // until source Schema supports it
		
		#region Type Conversions
		// Convert to base Sdc__Ref type
		public static explicit operator SdcPolygon__Ref(Sdc__Ref source) => new SdcPolygon__Ref(source.AsString);
		/// <summary>
		/// Only the base handle conversion exists; there is no conversion to node handles.
		/// </summary>
		public static implicit operator Sdc__Ref(SdcPolygon__Ref source) => new Sdc__Ref(source.AsString);
		
		#endregion	// Type Conversions

		#region Instantiation
		// Construct from a formatted non-null string with or without formal prefix (knuckle).
		public SdcPolygon__Ref(string value){
			// A colon means the value is taken as already prefixed, keeping a foreign prefix. A
			// null value throws.
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = $"{Knuckle}:{value}";
		}
		
		// Construct from a GUID, e.g. `Guid.NewGuid()`.
		public SdcPolygon__Ref(Guid source) { 
			// The lowercase hyphenated GUID follows "POLYGON:".
			AsString = $"{Knuckle}:{source}";	
		}
		
		// Construct with a new OID/guid (e.g. `var myRef = new SdcPolygon__Ref();`)
		public SdcPolygon__Ref():this(Guid.NewGuid()) {}
		
		// Fields and Properties
		public string AsString { get; init; }
		/// <summary>
		/// Throws FormatException if the last segment is not a valid GUID.
		/// </summary>
		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
		/// <summary>
		/// Identity uses only the text after the last colon.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();
		
		public override string ToString() => AsString;
		
		/// <summary>
		/// Reassignable static; default(SdcPolygon__Ref) has a null AsString, so it is not equal to
		/// this value.
		/// </summary>
		public static SdcPolygon__Ref Empty = new SdcPolygon__Ref(Guid.Empty);
		#endregion	// Instantiation

		#region IComparable and IEquatable
		// Required members of IComparable and IEquatable
		public static bool operator == (SdcPolygon__Ref lhs, SdcPolygon__Ref rhs) 
			=>	lhs.GuidString == rhs.GuidString;
		/// <summary>
		/// The prefix is ignored; GUID text is compared ordinally and case-sensitively.
		/// </summary>
		public static bool operator != (SdcPolygon__Ref lhs, SdcPolygon__Ref rhs) 
			=>	lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcPolygon__Ref other) 
			=> GuidString == other.GuidString;
		public override bool Equals(object? obj) {
			switch(obj) {
			case SdcPolygon__Ref t: return Equals(t);
			default: return false;
			}
		}
		/// <summary>
		/// Uses the same GuidString as equality, so the two stay consistent.
		/// </summary>
		public override int GetHashCode() => GuidString.GetHashCode();
		#endregion	// IComparable and IEquatable

		#region Reflection Interface
		public static readonly Type TypeReferredTo = typeof(SdcPolygon);
		#endregion	// Reflection Interface
	}

}
