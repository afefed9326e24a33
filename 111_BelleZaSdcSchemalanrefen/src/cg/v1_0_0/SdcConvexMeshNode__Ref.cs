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
///		Model Object for `cg.cdl:ConvexMeshNode__Ref-1.0.0'
///		based upon cg.cdl:ConvexMeshNode__Ref-1.0.0.json
///		
///		This source file is automatically generated. 
///	
////////////////////////////////////////////////////////////////////////
	
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcConvexMeshNode__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcConvexMeshNode__Ref:ISdc__Ref {
		/// <summary>
		/// The prefix written before the GUID in AsString, e.g. "CONVEXMESHNODE:" followed by the
		/// GUID text.
		/// </summary>
		public const string Knuckle = "CONVEXMESHNODE"; // until source Schema supports it
		
		#region Type Conversions
		// Conversions to Other Refable types 
		public static explicit operator SdcConvexMeshNode__Ref(SdcMeshNode__Ref source) => new SdcConvexMeshNode__Ref(source.AsString);
		/// <summary>
		/// Widening to a more general handle keeps the whole string, so the "CONVEXMESHNODE:"
		/// prefix travels with it and the result still equals the source by GUID.
		/// </summary>
		public static implicit operator SdcMeshNode__Ref(SdcConvexMeshNode__Ref source) => new SdcMeshNode__Ref(source.AsString);
		
		public static explicit operator SdcConvexMeshNode__Ref(SdcVolumeNode__Ref source) => new SdcConvexMeshNode__Ref(source.AsString);
		public static implicit operator SdcVolumeNode__Ref(SdcConvexMeshNode__Ref source) => new SdcVolumeNode__Ref(source.AsString);
		
		public static explicit operator SdcConvexMeshNode__Ref(SdcTransformNode__Ref source) => new SdcConvexMeshNode__Ref(source.AsString);
		public static implicit operator SdcTransformNode__Ref(SdcConvexMeshNode__Ref source) => new SdcTransformNode__Ref(source.AsString);
		
		/// <summary>
		/// Narrowing only rewraps the string; nothing checks that the referred node is a convex
		/// mesh, and the prefix of the source is kept.
		/// </summary>
		public static explicit operator SdcConvexMeshNode__Ref(SdcNode__Ref source) => new SdcConvexMeshNode__Ref(source.AsString);
		public static implicit operator SdcNode__Ref(SdcConvexMeshNode__Ref source) => new SdcNode__Ref(source.AsString);
		
		// Convert to base Sdc__Ref type
		public static explicit operator SdcConvexMeshNode__Ref(Sdc__Ref source) => new SdcConvexMeshNode__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcConvexMeshNode__Ref source) => new Sdc__Ref(source.AsString);
		
		#endregion	// Type Conversions

		#region Instantiation
		// Construct from a formatted non-null string with or without formal prefix (knuckle).
		public SdcConvexMeshNode__Ref(string value){
			// Any colon means the text is taken as already prefixed, so a foreign prefix is kept
			// as is. A null value throws here.
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = $"{Knuckle}:{value}";
		}
		
		// Construct from a GUID, e.g. `Guid.NewGuid()`.
		public SdcConvexMeshNode__Ref(Guid source) { 
			// Guid.ToString() gives the lowercase "D" form, e.g.
			// "CONVEXMESHNODE:00000000-0000-0000-0000-000000000000" for Empty.
			AsString = $"{Knuckle}:{source}";	
		}
		
		// Construct with a new OID/guid (e.g. `var myRef = new SdcConvexMeshNode__Ref();`)
		public SdcConvexMeshNode__Ref():this(Guid.NewGuid()) {}
		
		// Fields and Properties
		public string AsString { get; init; }
		/// <summary>
		/// Throws FormatException when the part after the last colon is not a GUID, e.g. for a
		/// plain name.
		/// </summary>
		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
		/// <summary>
		/// Takes the text after the last colon, so "MESHNODE:abc" and "CONVEXMESHNODE:abc" give the
		/// same GuidString.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();
		
		public override string ToString() => AsString;
		
		/// <summary>
		/// A static field, not readonly, so it can be reassigned. A default(SdcConvexMeshNode__Ref)
		/// has a null AsString, unlike this value.
		/// </summary>
		public static SdcConvexMeshNode__Ref Empty = new SdcConvexMeshNode__Ref(Guid.Empty);
		#endregion	// Instantiation

		#region IComparable and IEquatable
		// Required members of IComparable and IEquatable
		public static bool operator == (SdcConvexMeshNode__Ref lhs, SdcConvexMeshNode__Ref rhs) 
			=>	lhs.GuidString == rhs.GuidString;
		/// <summary>
		/// Equality ignores the prefix: handles differing only in knuckle compare equal. Comparison
		/// is ordinal and case-sensitive on the GUID text.
		/// </summary>
		public static bool operator != (SdcConvexMeshNode__Ref lhs, SdcConvexMeshNode__Ref rhs) 
			=>	lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcConvexMeshNode__Ref other) 
			=> GuidString == other.GuidString;
		public override bool Equals(object? obj) {
			switch(obj) {
			case SdcConvexMeshNode__Ref t: return Equals(t);
			default: return false;
			}
		}
		/// <summary>
		/// Hashes the same GuidString that equality uses, so equal handles hash alike.
		/// </summary>
		public override int GetHashCode() => GuidString.GetHashCode();
		#endregion	// IComparable and IEquatable

		#region Reflection Interface
		public static readonly Type TypeReferredTo = typeof(SdcConvexMeshNode);
		#endregion	// Reflection Interface
	}

}
