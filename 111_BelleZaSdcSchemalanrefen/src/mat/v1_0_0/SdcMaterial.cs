/*
 * Defines the JSON data model for a material and for a keyed collection of materials, plus typed
 * reference structs that point at each by a prefixed identifier string. Newtonsoft.Json maps the
 * properties to camel-case keys and rejects input that lacks a required key. Clone returns a new
 * object with fresh lists and dictionaries whose entries are shared. Each reference stores one
 * string made of a prefix, a colon and an identifier, and equality and hashing use only the text
 * after the last colon.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System.Linq;

//*******************************************************************************************
// NOTICE: This file has been automatically generated.  Do NOT modify this file manually.   *
//                                                                                          *
// This class is generated from an SDC JSON schema by SDC Language Generator.               *
//*******************************************************************************************

namespace BelleZa.SdcSchema.lanrefen.mat.v1_0_0;


// Type: SdcMaterial
// Bare Type Name: Material


#region SdcMaterial type definition
[JsonObject]
public class SdcMaterial: ISdcMaterial
{
	[Newtonsoft.Json.JsonIgnore]
	
	public const string SdcStaticJsonType = "lanrefen.mat:Material-1.0.0";
	
	[Newtonsoft.Json.JsonIgnore]
	public const string SdcBareTypeName = "Material";
	
	/// <summary>
	/// Required.Always: JSON with no project key, or a null one, makes deserialization throw
	/// JsonSerializationException, so the empty-string default only applies to objects built in
	/// code.
	/// </summary>
	[Newtonsoft.Json.JsonProperty("project")]
	[JsonRequired] // Newtonsoft.Json.Required.Always
	public string Project {get; set;} = "";
	
	/// <summary>
	/// NullValueHandling.Ignore skips a JSON null for tags, so the empty-list default stays in
	/// place; when writing, a null list is left out.
	/// </summary>
	[Newtonsoft.Json.JsonProperty("tags", NullValueHandling = NullValueHandling.Ignore)]
	public List<string> Tags {get; set;} = new List<string>();
	
	[Newtonsoft.Json.JsonProperty("classification")]
	public Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint> Classification {get; set;} = new Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint>();
	
	/// <summary>
	/// Clone calls ToDictionary on this and on Classification, so both must be non-null when it
	/// runs; unlike tags, a JSON null here is not skipped on reading.
	/// </summary>
	[Newtonsoft.Json.JsonProperty("properties")]
	public Dictionary<string, ISdcPropertyData> Properties {get; set;} = new Dictionary<string, ISdcPropertyData>();
	
	[Newtonsoft.Json.JsonProperty("name")]
	[JsonRequired] // Newtonsoft.Json.Required.Always
	public string Name {get; set;} = "";
	public SdcMaterial(){}
	
	// Clone the object
	public virtual object Clone()
	{
		// The copy is one level deep: Tags becomes a new list of the same strings, and both
		// dictionaries are rebuilt with the same keys pointing at the same value objects, so
		// changing a data point through the clone also changes the original.
		return new SdcMaterial()
		{
			Project = Project, 
			Tags = Tags.ToList(), 
			Classification = Classification.ToDictionary(entry => entry.Key, 
			                                             entry => entry.Value),
			Properties = Properties.ToDictionary(entry => entry.Key, 
			                                             entry => entry.Value),
			Name = Name
		} as Object;
	}
	
	#region Serialization 

	/// <summary>
	/// Instance view of the static tag; JsonIgnore keeps it out of the written properties.
	/// </summary>
	[Newtonsoft.Json.JsonIgnore]
	public string SdcJsonType => SdcStaticJsonType;
	#endregion
	
}
#endregion




// Type: SdcMaterials
// Bare Type Name: Materials


#region SdcMaterials type definition
[JsonObject]
public class SdcMaterials: ISdcMaterials
{
	[Newtonsoft.Json.JsonIgnore]
	
	public const string SdcStaticJsonType = "lanrefen.mat:Materials-1.0.0";
	
	[Newtonsoft.Json.JsonIgnore]
	public const string SdcBareTypeName = "Materials";
	
	/// <summary>
	/// Keys are free strings, and nothing here checks that a key matches the stored material's
	/// Name.
	/// </summary>
	[Newtonsoft.Json.JsonProperty("materials")]
	public Dictionary<string, ISdcMaterial> Materials {get; set;} = new Dictionary<string, ISdcMaterial>();
	public SdcMaterials(){}
	
	// Clone the object
	public virtual object Clone()
	{
		// The dictionary is rebuilt with the same keys but reuses every ISdcMaterial value, so the
		// original sees edits made to a material through the clone.
		return new SdcMaterials()
		{
			Materials = Materials.ToDictionary(entry => entry.Key, 
			                                             entry => entry.Value)
		} as Object;
	}
	
	#region Serialization 

	[Newtonsoft.Json.JsonIgnore]
	public string SdcJsonType => SdcStaticJsonType;
	#endregion
	
}
#endregion




// Type: SdcMaterials__Ref
// Bare Reference Type Name: SdcMaterials
#region SdcMaterials__Ref type reference definition


[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMaterials__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
readonly public struct SdcMaterials__Ref: ISdc__Ref
{
	/// <summary>
	/// The source string goes to the string constructor, which keeps it verbatim because it holds a
	/// colon, so the source's prefix is neither checked nor replaced.
	/// </summary>
	public static explicit operator SdcMaterials__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
	{ return new SdcMaterials__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcMaterials__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);}
	/// <summary>
	/// Input without a colon gets the prefix, so abc becomes MATERIALS:abc; input with a colon is
	/// stored as given, and null throws from Contains.
	/// </summary>
	public SdcMaterials__Ref(string value)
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
	
	public SdcMaterials__Ref(Guid source)
	{
		AsString = $"{Knuckle}:{source.ToString()}";
	}
	
	/// <summary>
	/// Draws a new random GUID for each call; default(SdcMaterials__Ref) and new array elements
	/// skip this constructor and leave AsString null, which makes GuidString throw.
	/// </summary>
	public SdcMaterials__Ref() : this(Guid.NewGuid())
	{ }
	
	public string AsString{get; init;}
	
	public const string Knuckle = "MATERIALS";
	
	/// <summary>
	/// Guid.Parse throws FormatException when the last segment is not a GUID, for example on a ref
	/// built from abc.
	/// </summary>
	[Newtonsoft.Json.JsonIgnore]
	public Guid AsGuid=>Guid.Parse(GuidString);
	/// <summary>
	/// Takes the text after the last colon: MATERIALS:abc gives abc, and a:b:c gives c.
	/// </summary>
	public string GuidString => AsString.Split(":").Last();
	
	public override string ToString() => AsString;
	
	/// <summary>
	/// Ordinal, case-sensitive comparison of the last segments only, so MATERIALS:x equals OTHER:x,
	/// but GUID texts that differ only in letter case are unequal.
	/// </summary>
	public static bool operator==(SdcMaterials__Ref lhs, SdcMaterials__Ref rhs) {  return lhs.GuidString == rhs.GuidString; }
	public static bool operator !=(SdcMaterials__Ref lhs, SdcMaterials__Ref rhs) {  return lhs.GuidString != rhs.GuidString; }
	
	public bool Equals(SdcMaterials__Ref other) {  return GuidString == other.GuidString; }
	
	public override bool Equals(Object obj) {  
		if ( obj is SdcMaterials__Ref t )
		{ return this.Equals(t); }
		
		return false; }
	
	public override int GetHashCode(){  return GuidString.GetHashCode(); }
	
	public static SdcMaterials__Ref Empty = new SdcMaterials__Ref(Guid.Empty);
	public static readonly Type TypeReferredTo = typeof(SdcMaterials);
	
}
#endregion



// Schema Unique ID: 2C6B3974F83E28E4F5D87DBB43FD6E132F60CCA5
// Schema Reference: lanrefen.mat:Materials-1.0.0
// Implementing data model schema faces

// Type: SdcMaterial__Ref
// Bare Reference Type Name: SdcMaterial
#region SdcMaterial__Ref type reference definition


[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMaterial__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
readonly public struct SdcMaterial__Ref: ISdc__Ref
{
	/// <summary>
	/// Narrowing is explicit and widening is implicit; both pass AsString through unchanged, so the
	/// MATERIAL prefix travels with the value.
	/// </summary>
	public static explicit operator SdcMaterial__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source)
	{ return new SdcMaterial__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcMaterial__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString); }
	
	public static explicit operator SdcMaterial__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
	{ return new SdcMaterial__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcMaterial__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);}
	public SdcMaterial__Ref(string value)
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
	
	public SdcMaterial__Ref(Guid source)
	{
		AsString = $"{Knuckle}:{source.ToString()}";
	}
	
	public SdcMaterial__Ref() : this(Guid.NewGuid())
	{ }
	
	public string AsString{get; init;}
	
	public const string Knuckle = "MATERIAL";
	
	[Newtonsoft.Json.JsonIgnore]
	public Guid AsGuid=>Guid.Parse(GuidString);
	public string GuidString => AsString.Split(":").Last();
	
	public override string ToString() => AsString;
	
	public static bool operator==(SdcMaterial__Ref lhs, SdcMaterial__Ref rhs) {  return lhs.GuidString == rhs.GuidString; }
	public static bool operator !=(SdcMaterial__Ref lhs, SdcMaterial__Ref rhs) {  return lhs.GuidString != rhs.GuidString; }
	
	public bool Equals(SdcMaterial__Ref other) {  return GuidString == other.GuidString; }
	
	public override bool Equals(Object obj) {  
		if ( obj is SdcMaterial__Ref t )
		{ return this.Equals(t); }
		
		return false; }
	
	public override int GetHashCode(){  return GuidString.GetHashCode(); }
	
	public static SdcMaterial__Ref Empty = new SdcMaterial__Ref(Guid.Empty);
	public static readonly Type TypeReferredTo = typeof(SdcMaterial);
	
}
#endregion



// Schema Unique ID: 18C5F5A926F89C84B0E2F9B2BC2A1493B736801B
// Schema Reference: lanrefen.mat:Material-1.0.0
// Implementing data model schema faces
