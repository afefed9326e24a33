/*
 * Holds a named list of generic references with a Shape list, serialized as a JSON object where
 * only "name" is required.
 */
using Newtonsoft.Json;
using JsonSubTypes;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[JsonObject]

public class SdcReferences : ISdcReferences
{
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.ds:References-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "References";

	/// <summary>
	/// Empty by default, and JSON nulls are skipped, so the list is normally present even when the
	/// input omits it.
	/// </summary>
	[JsonProperty("value", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	
	public List<Sdc__Ref> Value { get; set; } = new List<Sdc__Ref>();
	[JsonProperty("shape", Required = Required.Default , NullValueHandling = NullValueHandling.Ignore)]
	
	public List<Int32> Shape { get; set; } = new List<Int32>();
	[JsonProperty("name", Required = Required.Always)]
	
	public string Name { get; set; } = "";
	public SdcReferences() { }
	/// <summary>
	/// ToList copies the lists themselves, while each Sdc__Ref element is assigned as is.
	/// </summary>
	public virtual object Clone() => new SdcReferences
	{ 
		Value = Value.ToList()  
		, Shape = Shape.ToList()  
		, Name = Name
		
	};
	[JsonIgnore]
	public string    SdcJsonType => SdcStaticJsonType;
}
