/*
 * Defines the serial-number data model, a required name and value pair read and written by
 * Newtonsoft.Json, and its typed reference struct. Clone copies the two strings into a new
 * instance. The reference holds one prefixed identifier string and converts to and from five wider
 * reference kinds, implicitly when widening and explicitly when narrowing, by passing AsString
 * through unchanged.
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

namespace BelleZa.SdcSchema.lanrefen.mfg.v1_0_0;


// Type: SdcSerialNumber
// Bare Type Name: SerialNumber


#region SdcSerialNumber type definition
[JsonObject]
public class SdcSerialNumber: ISdcSerialNumber
{
	[Newtonsoft.Json.JsonIgnore]
	
	public const string SdcStaticJsonType = "lanrefen.mfg:SerialNumber-1.0.0";
	
	[Newtonsoft.Json.JsonIgnore]
	public const string SdcBareTypeName = "SerialNumber";
	
	/// <summary>
	/// A missing or null value or name key makes deserialization throw JsonSerializationException,
	/// so a successfully read object has neither property null.
	/// </summary>
	[Newtonsoft.Json.JsonProperty("value")]
	[JsonRequired] // Newtonsoft.Json.Required.Always
	public string Value {get; set;} = "";
	
	[Newtonsoft.Json.JsonProperty("name")]
	[JsonRequired] // Newtonsoft.Json.Required.Always
	public string Name {get; set;} = "";
	public SdcSerialNumber(){}
	
	// Clone the object (deep)
	public virtual object Clone()
	{
		// Strings are immutable, so copying the two references gives an independent object.
		return new SdcSerialNumber()
		{
			Value = Value, 
			Name = Name
		} as Object;
	}
	
	#region Serialization 

	[Newtonsoft.Json.JsonIgnore]
	public string SdcJsonType => SdcStaticJsonType;
	#endregion
	
}
#endregion




// Type: SdcSerialNumber__Ref
// Bare Reference Type Name: SdcSerialNumber
#region SdcSerialNumber__Ref type reference definition


[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSerialNumber__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
readonly public struct SdcSerialNumber__Ref: ISdc__Ref
{
	/// <summary>
	/// The ten operators pair up for instance identifier, identifier, business entity, abstract
	/// business entity and generic references; none inspects the prefix, so narrowing a source
	/// holding X:abc gives a serial-number ref still holding X:abc.
	/// </summary>
	public static explicit operator SdcSerialNumber__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcInstanceIdentifier__Ref source)
	{ return new SdcSerialNumber__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcInstanceIdentifier__Ref(SdcSerialNumber__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcInstanceIdentifier__Ref(source.AsString); }
	
	public static explicit operator SdcSerialNumber__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcIdentifier__Ref source)
	{ return new SdcSerialNumber__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcIdentifier__Ref(SdcSerialNumber__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcIdentifier__Ref(source.AsString); }
	
	public static explicit operator SdcSerialNumber__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source)
	{ return new SdcSerialNumber__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcSerialNumber__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString); }
	
	public static explicit operator SdcSerialNumber__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source)
	{ return new SdcSerialNumber__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcSerialNumber__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString); }
	
	public static explicit operator SdcSerialNumber__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
	{ return new SdcSerialNumber__Ref(source.AsString); }
	
	public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcSerialNumber__Ref source)
	{ return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);}
	/// <summary>
	/// Input without a colon is prefixed, so 42 becomes SERIALNUMBER:42; input with a colon is
	/// stored verbatim, and nothing checks that its last part is a GUID.
	/// </summary>
	public SdcSerialNumber__Ref(string value)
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
	
	public SdcSerialNumber__Ref(Guid source)
	{
		AsString = $"{Knuckle}:{source.ToString()}";
	}
	
	/// <summary>
	/// Each call draws a new random GUID, so two refs created this way differ.
	/// </summary>
	public SdcSerialNumber__Ref() : this(Guid.NewGuid())
	{ }
	
	public string AsString{get; init;}
	
	public const string Knuckle = "SERIALNUMBER";
	
	[Newtonsoft.Json.JsonIgnore]
	public Guid AsGuid=>Guid.Parse(GuidString);
	/// <summary>
	/// Equality, hashing and AsGuid all read only this text after the last colon.
	/// </summary>
	public string GuidString => AsString.Split(":").Last();
	
	public override string ToString() => AsString;
	
	/// <summary>
	/// Comparison is ordinal, so GUID texts that differ only in letter case are unequal even though
	/// AsGuid returns the same value for both.
	/// </summary>
	public static bool operator==(SdcSerialNumber__Ref lhs, SdcSerialNumber__Ref rhs) {  return lhs.GuidString == rhs.GuidString; }
	public static bool operator !=(SdcSerialNumber__Ref lhs, SdcSerialNumber__Ref rhs) {  return lhs.GuidString != rhs.GuidString; }
	
	public bool Equals(SdcSerialNumber__Ref other) {  return GuidString == other.GuidString; }
	
	public override bool Equals(Object obj) {  
		// Null and boxed values of any other type, including the wider reference kinds, give
		// false.
		if ( obj is SdcSerialNumber__Ref t )
		{ return this.Equals(t); }
		
		return false; }
	
	public override int GetHashCode(){  return GuidString.GetHashCode(); }
	
	/// <summary>
	/// Shared ref built from Guid.Empty, compared by last segment like any other.
	/// </summary>
	public static SdcSerialNumber__Ref Empty = new SdcSerialNumber__Ref(Guid.Empty);
	public static readonly Type TypeReferredTo = typeof(SdcSerialNumber);
	
}
#endregion



// Schema Unique ID: 1FFE55F9B95C8BF4A1F4E7F30D22BE53A4380F5D
// Schema Reference: lanrefen.mfg:SerialNumber-1.0.0
// Implementing data model schema faces
