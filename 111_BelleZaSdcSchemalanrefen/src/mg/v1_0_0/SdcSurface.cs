/*
 * Defines the torus geometry model and typed reference structs for surfaces and tori, serialized
 * with Newtonsoft.Json. SdcTorus holds a center and a normal vector, two diameters, start and end
 * angles, and an optional flag and angle vector. Its Clone copies the vectors through their own
 * Clone instead of reusing them. The reference structs store a prefixed identifier string and
 * compare by the text after its last colon. A torus ref widens implicitly to surface, geometry and
 * generic refs and is narrowed back explicitly.
 */
using System;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System.Linq;

//*******************************************************************************************
// NOTICE: This file has been automatically generated.  Do NOT modify this file manually.   *
//                                                                                          *
// This class is generated from an SDC JSON schema by SDC Language Generator.               *
//*******************************************************************************************

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0;

// Type: SdcSurface__Ref
// Bare Reference Type Name: SdcSurface
#region SdcSurface__Ref type reference definition


[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSurface__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
readonly public struct SdcSurface__Ref: ISdc__Ref
{
	/// <summary>
	/// Surface refs widen implicitly to geometry and generic refs and narrow back explicitly; a
	/// narrowed ref keeps whatever prefix its source had.
	/// </summary>
	public static explicit operator SdcSurface__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref source)
	{ return new SdcSurface__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(SdcSurface__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(source.AsString); }
	
	public static explicit operator SdcSurface__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
	{ return new SdcSurface__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcSurface__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);}
	/// <summary>
	/// Input without a colon gets the SURFACE prefix, so abc becomes SURFACE:abc; input with a
	/// colon is stored as given.
	/// </summary>
	public SdcSurface__Ref(string value)
	{
		if (value.Contains(":"))
		{
			AsString=value;
		}
		else
		{
			AsString = $"{Knuckle}:{value}";
		}
	}
	
	public SdcSurface__Ref(Guid source)
	{
		AsString = $"{Knuckle}:{source.ToString()}";
	}
	
	/// <summary>
	/// default(SdcSurface__Ref) skips this constructor and leaves AsString null.
	/// </summary>
	public SdcSurface__Ref() : this(Guid.NewGuid())
	{ }
	
	public string AsString{get; init;}
	
	public const string Knuckle = "SURFACE";
	
	[Newtonsoft.Json.JsonIgnore]
	public Guid AsGuid=>Guid.Parse(GuidString);
	public string GuidString => AsString.Split(":").Last();
	
	public override string ToString() => AsString;
	
	public static bool operator==(SdcSurface__Ref lhs, SdcSurface__Ref rhs) {  return lhs.GuidString == rhs.GuidString; }
	public static bool operator !=(SdcSurface__Ref lhs, SdcSurface__Ref rhs) {  return lhs.GuidString != rhs.GuidString; }
	
	public bool Equals(SdcSurface__Ref other) {  return GuidString == other.GuidString; }
	
	public override bool Equals(Object obj) {  
		if ( obj is SdcSurface__Ref t )
		{ return this.Equals(t); }
		
		return false; }
	
	public override int GetHashCode(){  return GuidString.GetHashCode(); }
	
	public static SdcSurface__Ref Empty = new SdcSurface__Ref(Guid.Empty);
	/// <summary>
	/// The torus ref names the SdcTorus class, but this one names ISdcSurface.
	/// </summary>
	public static readonly Type TypeReferredTo = typeof(ISdcSurface);
	
}
#endregion



// Schema Unique ID: 0C2A1766AB35FE5B41648D48A9E86ACC6DDC3B97
// Schema Reference: lanrefen.mg:Surface-1.0.0
// Implementing data model schema faces

// Direct inheritance in data model: BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcGeometry 

// Superfaces in data model: BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcGeometry 

// Type: SdcTorus
// Bare Type Name: Torus


#region SdcTorus type definition
[JsonObject]
public class SdcTorus: ISdcTorus
{
	[Newtonsoft.Json.JsonIgnore]
	
	public const string SdcStaticJsonType = "lanrefen.mg:Torus-1.0.0";
	
	[Newtonsoft.Json.JsonIgnore]
	public const string SdcBareTypeName = "Torus";
	
	/// <summary>
	/// Both vectors start non-null for objects built in code; on reading, a missing or null center
	/// or normal key makes deserialization throw.
	/// </summary>
	[Newtonsoft.Json.JsonProperty("center")]
	[JsonRequired] // Newtonsoft.Json.Required.Always
	public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center {get; set;} = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();
	
	[Newtonsoft.Json.JsonProperty("normal")]
	[JsonRequired] // Newtonsoft.Json.Required.Always
	public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal {get; set;} = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();
	public SdcTorus(){}
	
	// Clone the object (deep)
	public virtual object Clone()
	{
		// The vectors go through their own Clone and are cast back, while the numbers and the
		// nullable flag copy by value; AngleVector is cloned only when present, and Center and
		// Normal must be non-null.
		return new SdcTorus()
		{
			Center = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3) Center.Clone(), 
			Normal = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3) Normal.Clone(), 
			MajorDiameter = MajorDiameter, 
			MinorDiameter = MinorDiameter, 
			StartAngle = StartAngle, 
			EndAngle = EndAngle, 
			Internal = Internal, 
			AngleVector = AngleVector != null ? 
																							(BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3) AngleVector.Clone()
																							: null
		} as Object;
	}
	
	/// <summary>
	/// No range or ordering is checked, so zero, negative values or a minor diameter above the
	/// major one are accepted.
	/// </summary>
	[Newtonsoft.Json.JsonProperty("majorDiameter")]
	[JsonRequired] // Newtonsoft.Json.Required.Always
	public double MajorDiameter {get; set;}
	
	[Newtonsoft.Json.JsonProperty("minorDiameter")]
	[JsonRequired] // Newtonsoft.Json.Required.Always
	public double MinorDiameter {get; set;}
	
	/// <summary>
	/// The angles are plain doubles with no unit or range enforced here; a start above the end
	/// passes through unchanged.
	/// </summary>
	[Newtonsoft.Json.JsonProperty("startAngle")]
	[JsonRequired] // Newtonsoft.Json.Required.Always
	public double StartAngle {get; set;}
	
	[Newtonsoft.Json.JsonProperty("endAngle")]
	[JsonRequired] // Newtonsoft.Json.Required.Always
	public double EndAngle {get; set;}
	
	/// <summary>
	/// Nullable, so an absent key stays null and is omitted on write, which keeps unset apart from
	/// false.
	/// </summary>
	[Newtonsoft.Json.JsonProperty("internal", NullValueHandling = NullValueHandling.Ignore)]
	public bool? Internal {get; set;}
	
	/// <summary>
	/// Absent or null in JSON leaves this null, and a null value is skipped when writing.
	/// </summary>
	[Newtonsoft.Json.JsonProperty("angleVector", NullValueHandling = NullValueHandling.Ignore)]
	public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector {get; set;}
	
	#region Serialization 

	[Newtonsoft.Json.JsonIgnore]
	public string SdcJsonType => SdcStaticJsonType;
	#endregion
	
}
#endregion




// Type: SdcTorus__Ref
// Bare Reference Type Name: SdcTorus
#region SdcTorus__Ref type reference definition


[TypeConverter(typeof(SdcReferenceTypeConverter<SdcTorus__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
readonly public struct SdcTorus__Ref: ISdc__Ref
{
	/// <summary>
	/// Conversions span the surface, geometry and generic kinds, implicit toward the wider kinds
	/// and explicit back, each copying AsString.
	/// </summary>
	public static explicit operator SdcTorus__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref source)
	{ return new SdcTorus__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref(SdcTorus__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcSurface__Ref(source.AsString); }
	
	public static explicit operator SdcTorus__Ref(BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref source)
	{ return new SdcTorus__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(SdcTorus__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.mg.v1_0_0.SdcGeometry__Ref(source.AsString); }
	
	public static explicit operator SdcTorus__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
	{ return new SdcTorus__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcTorus__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);}
	/// <summary>
	/// Input without a colon gets the TORUS prefix, so abc becomes TORUS:abc.
	/// </summary>
	public SdcTorus__Ref(string value)
	{
		if (value.Contains(":"))
		{
			AsString=value;
		}
		else
		{
			AsString = $"{Knuckle}:{value}";
		}
	}
	
	public SdcTorus__Ref(Guid source)
	{
		AsString = $"{Knuckle}:{source.ToString()}";
	}
	
	public SdcTorus__Ref() : this(Guid.NewGuid())
	{ }
	
	public string AsString{get; init;}
	
	public const string Knuckle = "TORUS";
	
	/// <summary>
	/// Throws FormatException when the last segment is not a GUID.
	/// </summary>
	[Newtonsoft.Json.JsonIgnore]
	public Guid AsGuid=>Guid.Parse(GuidString);
	/// <summary>
	/// A SURFACE:abc ref cast explicitly to a torus ref still yields abc here, so it equals
	/// TORUS:abc.
	/// </summary>
	public string GuidString => AsString.Split(":").Last();
	
	public override string ToString() => AsString;
	
	public static bool operator==(SdcTorus__Ref lhs, SdcTorus__Ref rhs) {  return lhs.GuidString == rhs.GuidString; }
	public static bool operator !=(SdcTorus__Ref lhs, SdcTorus__Ref rhs) {  return lhs.GuidString != rhs.GuidString; }
	
	public bool Equals(SdcTorus__Ref other) {  return GuidString == other.GuidString; }
	
	public override bool Equals(Object obj) {  
		if ( obj is SdcTorus__Ref t )
		{ return this.Equals(t); }
		
		return false; }
	
	public override int GetHashCode(){  return GuidString.GetHashCode(); }
	
	/// <summary>
	/// Built from Guid.Empty; it equals any torus ref whose last segment is the same GUID text.
	/// </summary>
	public static SdcTorus__Ref Empty = new SdcTorus__Ref(Guid.Empty);
	public static readonly Type TypeReferredTo = typeof(SdcTorus);
	
}
#endregion



// Schema Unique ID: 03867C801B3ACC6A8927E564F878F8539CA35115
// Schema Reference: lanrefen.mg:Torus-1.0.0
// Implementing data model schema faces
