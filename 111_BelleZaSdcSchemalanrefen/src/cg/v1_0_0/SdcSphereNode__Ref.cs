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
///		Model Object for `cg.cdl:SphereNode__Ref-1.0.0'
///		based upon cg.cdl:SphereNode__Ref-1.0.0.json
///		
///		This source file is automatically generated. 
///	
////////////////////////////////////////////////////////////////////////
	
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSphereNode__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcSphereNode__Ref:ISdc__Ref {
		/// <summary>
		/// The prefix written before the GUID in AsString, e.g. "SPHERENODE:" followed by the GUID
		/// text.
		/// </summary>
		public const string Knuckle = "SPHERENODE"; // until source Schema supports it
		
		#region Type Conversions
		// Conversions to Other Refable types 
		public static explicit operator SdcSphereNode__Ref(SdcVolumeNode__Ref source) => new SdcSphereNode__Ref(source.AsString);
		/// <summary>
		/// Widening keeps the "SPHERENODE:" prefix in the string, and the result equals the source
		/// by GUID.
		/// </summary>
		public static implicit operator SdcVolumeNode__Ref(SdcSphereNode__Ref source) => new SdcVolumeNode__Ref(source.AsString);
		
		public static explicit operator SdcSphereNode__Ref(SdcTransformNode__Ref source) => new SdcSphereNode__Ref(source.AsString);
		public static implicit operator SdcTransformNode__Ref(SdcSphereNode__Ref source) => new SdcTransformNode__Ref(source.AsString);
		
		/// <summary>
		/// Narrowing does not check the kind and keeps the source prefix.
		/// </summary>
		public static explicit operator SdcSphereNode__Ref(SdcNode__Ref source) => new SdcSphereNode__Ref(source.AsString);
		public static implicit operator SdcNode__Ref(SdcSphereNode__Ref source) => new SdcNode__Ref(source.AsString);
		
		// Convert to base Sdc__Ref type
		public static explicit operator SdcSphereNode__Ref(Sdc__Ref source) => new SdcSphereNode__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcSphereNode__Ref source) => new Sdc__Ref(source.AsString);
		
		#endregion	// Type Conversions

		#region Instantiation
		// Construct from a formatted non-null string with or without formal prefix (knuckle).
		public SdcSphereNode__Ref(string value){
			// Colon-bearing text is stored verbatim with any prefix. A null value throws.
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = $"{Knuckle}:{value}";
		}
		
		// Construct from a GUID, e.g. `Guid.NewGuid()`.
		public SdcSphereNode__Ref(Guid source) { 
			// e.g. "SPHERENODE:" followed by the lowercase hyphenated GUID.
			AsString = $"{Knuckle}:{source}";	
		}
		
		// Construct with a new OID/guid (e.g. `var myRef = new SdcSphereNode__Ref();`)
		public SdcSphereNode__Ref():this(Guid.NewGuid()) {}
		
		// Fields and Properties
		public string AsString { get; init; }
		/// <summary>
		/// Throws FormatException if the last segment is not a GUID.
		/// </summary>
		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
		public string GuidString => AsString.Split(':').Last();
		
		public override string ToString() => AsString;
		
		/// <summary>
		/// Mutable static; default(SdcSphereNode__Ref) has a null AsString, so its GuidString
		/// throws.
		/// </summary>
		public static SdcSphereNode__Ref Empty = new SdcSphereNode__Ref(Guid.Empty);
		#endregion	// Instantiation

		#region IComparable and IEquatable
		// Required members of IComparable and IEquatable
		public static bool operator == (SdcSphereNode__Ref lhs, SdcSphereNode__Ref rhs) 
			=>	lhs.GuidString == rhs.GuidString;
		/// <summary>
		/// Equality ignores the knuckle and compares GUID text ordinally.
		/// </summary>
		public static bool operator != (SdcSphereNode__Ref lhs, SdcSphereNode__Ref rhs) 
			=>	lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcSphereNode__Ref other) 
			=> GuidString == other.GuidString;
		public override bool Equals(object? obj) {
			switch(obj) {
			case SdcSphereNode__Ref t: return Equals(t);
			default: return false;
			}
		}
		/// <summary>
		/// Hash matches equality through GuidString.
		/// </summary>
		public override int GetHashCode() => GuidString.GetHashCode();
		#endregion	// IComparable and IEquatable

		#region Reflection Interface
		public static readonly Type TypeReferredTo = typeof(SdcSphereNode);
		#endregion	// Reflection Interface
	}

}
