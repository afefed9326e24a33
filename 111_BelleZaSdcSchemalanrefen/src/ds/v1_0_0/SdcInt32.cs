/*
 * Holds one named 32-bit integer with optional nominal, minimum and maximum values, serialized as
 * a JSON object that leaves out its null fields.
 */
using Newtonsoft.Json;
using JsonSubTypes;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[JsonObject]

public class SdcInt32 : ISdcInt32
{
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.ds:Int32-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "Int32";

	/// <summary>
	/// Required.Always makes Newtonsoft.Json reject input where "name" is missing or null, so the
	/// empty-string default only covers objects built in code.
	/// </summary>
	[JsonProperty("name", Required = Required.Always)]
	
	public string Name { get; set; } = "";
	public SdcInt32() { }
	/// <summary>
	/// Each member is a nullable value type or a string, so the copy shares nothing mutable with
	/// the original.
	/// </summary>
	public virtual object Clone() => new SdcInt32
	{ 
		Value = Value 
		, Nominal = Nominal 
		, Min = Min 
		, Max = Max 
		, Name = Name
		
	};
	[JsonProperty("value", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int32? Value { get; set; } = null;
	[JsonProperty("nominal", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int32? Nominal { get; set; } = null;
	[JsonProperty("min", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int32? Min { get; set; } = null;
	[JsonProperty("max", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int32? Max { get; set; } = null;
	[JsonIgnore]
	public string    SdcJsonType => SdcStaticJsonType;
}
