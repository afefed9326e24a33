/*
 * Holds a named list of 64-bit integers with an Int32 Shape list and optional nominal, minimum and
 * maximum values as a JSON object. Clone duplicates both lists so copies can change independently.
 */
using Newtonsoft.Json;
using JsonSubTypes;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[JsonObject]

public class SdcInt64s : ISdcInt64s
{
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.ds:Int64s-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "Int64s";

	/// <summary>
	/// Defaults to an empty list, and JSON nulls are skipped under NullValueHandling.Ignore, so
	/// readers normally see a list, not null.
	/// </summary>
	[JsonProperty("value", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	
	public List<Int64> Value { get; set; } = new List<Int64>();
	/// <summary>
	/// Shape keeps Int32 elements even though Value holds Int64, and nothing in this class checks
	/// it against Value's count.
	/// </summary>
	[JsonProperty("shape", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	
	public List<Int32> Shape { get; set; } = new List<Int32>();
	[JsonProperty("name", Required = Required.Always)]
	
	public string Name { get; set; } = "";
	public SdcInt64s() { }
	/// <summary>
	/// ToList makes new list instances, so the clone and the original never share Value or Shape.
	/// </summary>
	public virtual object Clone() => new SdcInt64s
	{ 
		Value = Value.ToList()  
		, Nominal = Nominal 
		, Min = Min 
		, Max = Max 
		, Shape = Shape.ToList()  
		, Name = Name
		
	};
	[JsonProperty("nominal", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int64? Nominal { get; set; } = null;
	[JsonProperty("min", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int64? Min { get; set; } = null;
	[JsonProperty("max", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	public Int64? Max { get; set; } = null;
	[JsonIgnore]
	public string    SdcJsonType => SdcStaticJsonType;
}
