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
///		Model Object for `cg.cdl:MeshNode__Ref-1.0.0'
///		based upon cg.cdl:MeshNode__Ref-1.0.0.json
///		
///		This source file is automatically generated. 
///	
////////////////////////////////////////////////////////////////////////
	
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMeshNode__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcMeshNode__Ref:ISdc__Ref {
		/// <summary>
		/// The prefix written before the GUID in AsString, e.g. "MESHNODE:" followed by the GUID
		/// text.
		/// </summary>
		public const string Knuckle = "MESHNODE"; // until source Schema supports it
		
		#region Type Conversions
		// Conversions to Other Refable types 
		public static explicit operator SdcMeshNode__Ref(SdcVolumeNode__Ref source) => new SdcMeshNode__Ref(source.AsString);
		/// <summary>
		/// The prefix is preserved when widening; equality with the result holds by GUID.
		/// </summary>
		public static implicit operator SdcVolumeNode__Ref(SdcMeshNode__Ref source) => new SdcVolumeNode__Ref(source.AsString);
		
		public static explicit operator SdcMeshNode__Ref(SdcTransformNode__Ref source) => new SdcMeshNode__Ref(source.AsString);
		public static implicit operator SdcTransformNode__Ref(SdcMeshNode__Ref source) => new SdcTransformNode__Ref(source.AsString);
		
		/// <summary>
		/// Narrowing does not check the kind and does not replace the source prefix.
		/// </summary>
		public static explicit operator SdcMeshNode__Ref(SdcNode__Ref source) => new SdcMeshNode__Ref(source.AsString);
		public static implicit operator SdcNode__Ref(SdcMeshNode__Ref source) => new SdcNode__Ref(source.AsString);
		
		// Convert to base Sdc__Ref type
		public static explicit operator SdcMeshNode__Ref(Sdc__Ref source) => new SdcMeshNode__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcMeshNode__Ref source) => new Sdc__Ref(source.AsString);
		
		#endregion	// Type Conversions

		#region Instantiation
		// Construct from a formatted non-null string with or without formal prefix (knuckle).
		public SdcMeshNode__Ref(string value){
			// Text with a colon is stored unchanged, whatever its prefix. A null value throws.
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = $"{Knuckle}:{value}";
		}
		
		// Construct from a GUID, e.g. `Guid.NewGuid()`.
		public SdcMeshNode__Ref(Guid source) { 
			// e.g. "MESHNODE:" followed by the lowercase hyphenated GUID.
			AsString = $"{Knuckle}:{source}";	
		}
		
		// Construct with a new OID/guid (e.g. `var myRef = new SdcMeshNode__Ref();`)
		public SdcMeshNode__Ref():this(Guid.NewGuid()) {}
		
		// Fields and Properties
		public string AsString { get; init; }
		/// <summary>
		/// Throws FormatException when the last segment is not a GUID.
		/// </summary>
		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
		/// <summary>
		/// The segment after the last colon; an input without a colon was prefixed, so the whole
		/// input becomes the segment.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();
		
		public override string ToString() => AsString;
		
		/// <summary>
		/// Reassignable static; default(SdcMeshNode__Ref) differs from it with a null AsString.
		/// </summary>
		public static SdcMeshNode__Ref Empty = new SdcMeshNode__Ref(Guid.Empty);
		#endregion	// Instantiation

		#region IComparable and IEquatable
		// Required members of IComparable and IEquatable
		public static bool operator == (SdcMeshNode__Ref lhs, SdcMeshNode__Ref rhs) 
			=>	lhs.GuidString == rhs.GuidString;
		/// <summary>
		/// The knuckle is ignored, and the GUID text is compared ordinally with case sensitivity.
		/// </summary>
		public static bool operator != (SdcMeshNode__Ref lhs, SdcMeshNode__Ref rhs) 
			=>	lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcMeshNode__Ref other) 
			=> GuidString == other.GuidString;
		public override bool Equals(object? obj) {
			switch(obj) {
			case SdcMeshNode__Ref t: return Equals(t);
			default: return false;
			}
		}
		public override int GetHashCode() => GuidString.GetHashCode();
		#endregion	// IComparable and IEquatable

		#region Reflection Interface
		/// <summary>
		/// Points at the interface, as several node classes may stand behind a mesh handle.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(ISdcMeshNode);
		#endregion	// Reflection Interface
	}

}
