/*
 * Holds a named list of 32-bit integers with a separate Shape list and optional nominal, minimum
 * and maximum values, serialized as a JSON object.
 */
using Newtonsoft.Json;
using JsonSubTypes;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[JsonObject]

public class SdcInt32s : ISdcInt32s
{
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.ds:Int32s-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "Int32s";

	/// <summary>
	/// Starts as an empty list rather than null. With NullValueHandling.Ignore, a JSON null leaves
	/// this default in place on reading, while an empty list is written out as [].
	/// </summary>
	[JsonProperty("value", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	
	public List<Int32> Value { get; set; } = new List<Int32>();
	[JsonProperty("shape", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	
	public List<Int32> Shape { get; set; } = new List<Int32>();
	[JsonProperty("name", Required = Required.Always)]
	
	public string Name { get; set; } = "";
	public SdcInt32s() { }
	/// <summary>
	/// ToList gives the clone its own Value and Shape lists, so adding to one object's list does
	/// not change the other's.
	/// </summary>
	public virtual object Clone() => new SdcInt32s
	{ 
		Value = Value.ToList()  
		, Nominal = Nominal 
		, Min = Min 
		, Max = Max 
		, Shape = Shape.ToList()  
		, Name = Name
		
	};
	[JsonProperty("nominal", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int32? Nominal { get; set; } = null;
	[JsonProperty("min", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int32? Min { get; set; } = null;
	[JsonProperty("max", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int32? Max { get; set; } = null;
	[JsonIgnore]
	public string    SdcJsonType => SdcStaticJsonType;
}
