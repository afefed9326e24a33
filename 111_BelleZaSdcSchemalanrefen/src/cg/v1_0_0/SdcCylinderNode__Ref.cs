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
///		Model Object for `cg.cdl:CylinderNode__Ref-1.0.0'
///		based upon cg.cdl:CylinderNode__Ref-1.0.0.json
///		
///		This source file is automatically generated. 
///	
////////////////////////////////////////////////////////////////////////
	
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcCylinderNode__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcCylinderNode__Ref:ISdc__Ref {
		/// <summary>
		/// The prefix written before the GUID in AsString, e.g. "CYLINDERNODE:" followed by the
		/// GUID text.
		/// </summary>
		public const string Knuckle = "CYLINDERNODE"; // until source Schema supports it
		
		#region Type Conversions
		// Conversions to Other Refable types 
		public static explicit operator SdcCylinderNode__Ref(SdcVolumeNode__Ref source) => new SdcCylinderNode__Ref(source.AsString);
		/// <summary>
		/// Widening keeps the whole string including the "CYLINDERNODE:" prefix, so the result
		/// compares equal to the source by GUID.
		/// </summary>
		public static implicit operator SdcVolumeNode__Ref(SdcCylinderNode__Ref source) => new SdcVolumeNode__Ref(source.AsString);
		
		public static explicit operator SdcCylinderNode__Ref(SdcTransformNode__Ref source) => new SdcCylinderNode__Ref(source.AsString);
		public static implicit operator SdcTransformNode__Ref(SdcCylinderNode__Ref source) => new SdcTransformNode__Ref(source.AsString);
		
		/// <summary>
		/// Narrowing only rewraps the string; nothing checks that the node is a cylinder, and the
		/// source prefix is kept.
		/// </summary>
		public static explicit operator SdcCylinderNode__Ref(SdcNode__Ref source) => new SdcCylinderNode__Ref(source.AsString);
		public static implicit operator SdcNode__Ref(SdcCylinderNode__Ref source) => new SdcNode__Ref(source.AsString);
		
		// Convert to base Sdc__Ref type
		public static explicit operator SdcCylinderNode__Ref(Sdc__Ref source) => new SdcCylinderNode__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcCylinderNode__Ref source) => new Sdc__Ref(source.AsString);
		
		#endregion	// Type Conversions

		#region Instantiation
		// Construct from a formatted non-null string with or without formal prefix (knuckle).
		public SdcCylinderNode__Ref(string value){
			// A colon anywhere marks the text as already prefixed, and any prefix is accepted. A
			// null value throws.
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = $"{Knuckle}:{value}";
		}
		
		// Construct from a GUID, e.g. `Guid.NewGuid()`.
		public SdcCylinderNode__Ref(Guid source) { 
			// Guid.ToString() gives the lowercase hyphenated form after the prefix.
			AsString = $"{Knuckle}:{source}";	
		}
		
		// Construct with a new OID/guid (e.g. `var myRef = new SdcCylinderNode__Ref();`)
		public SdcCylinderNode__Ref():this(Guid.NewGuid()) {}
		
		// Fields and Properties
		public string AsString { get; init; }
		/// <summary>
		/// Throws FormatException if the text after the last colon is not a GUID.
		/// </summary>
		[JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
		/// <summary>
		/// Only the text after the last colon counts, so the prefix has no effect on identity.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();
		
		public override string ToString() => AsString;
		
		/// <summary>
		/// Mutable static field. default(SdcCylinderNode__Ref) has a null AsString, so its
		/// GuidString throws, unlike this value.
		/// </summary>
		public static SdcCylinderNode__Ref Empty = new SdcCylinderNode__Ref(Guid.Empty);
		#endregion	// Instantiation

		#region IComparable and IEquatable
		// Required members of IComparable and IEquatable
		public static bool operator == (SdcCylinderNode__Ref lhs, SdcCylinderNode__Ref rhs) 
			=>	lhs.GuidString == rhs.GuidString;
		/// <summary>
		/// Handles with different knuckles but the same GUID text are equal. Comparison is ordinal
		/// and case-sensitive.
		/// </summary>
		public static bool operator != (SdcCylinderNode__Ref lhs, SdcCylinderNode__Ref rhs) 
			=>	lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcCylinderNode__Ref other) 
			=> GuidString == other.GuidString;
		public override bool Equals(object? obj) {
			switch(obj) {
			case SdcCylinderNode__Ref t: return Equals(t);
			default: return false;
			}
		}
		/// <summary>
		/// Consistent with equality because both use GuidString.
		/// </summary>
		public override int GetHashCode() => GuidString.GetHashCode();
		#endregion	// IComparable and IEquatable

		#region Reflection Interface
		public static readonly Type TypeReferredTo = typeof(SdcCylinderNode);
		#endregion	// Reflection Interface
	}

}
