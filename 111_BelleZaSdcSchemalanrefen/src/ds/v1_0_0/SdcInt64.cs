/*
 * Holds one named 64-bit integer with optional nominal, minimum and maximum values as a JSON
 * object; only "name" must be present, and null fields are omitted.
 */
using Newtonsoft.Json;
using JsonSubTypes;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[JsonObject]

public class SdcInt64 : ISdcInt64
{
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.ds:Int64-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "Int64";

	/// <summary>
	/// Deserializing JSON with a missing or null "name" fails because of Required.Always.
	/// </summary>
	[JsonProperty("name", Required = Required.Always)]
	
	public string Name { get; set; } = "";
	public SdcInt64() { }
	/// <summary>
	/// A shallow copy is complete here, since the four numbers are nullable value types and Name is
	/// an immutable string.
	/// </summary>
	public virtual object Clone() => new SdcInt64
	{ 
		Value = Value 
		, Nominal = Nominal 
		, Min = Min 
		, Max = Max 
		, Name = Name
		
	};
	[JsonProperty("value", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int64? Value { get; set; } = null;
	[JsonProperty("nominal", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int64? Nominal { get; set; } = null;
	[JsonProperty("min", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int64? Min { get; set; } = null;
	[JsonProperty("max", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int64? Max { get; set; } = null;
	[JsonIgnore]
	public string    SdcJsonType => SdcStaticJsonType;
}
