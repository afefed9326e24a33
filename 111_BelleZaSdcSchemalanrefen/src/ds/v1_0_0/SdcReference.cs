/*
 * Holds a named generic reference, both required in JSON, and clones it by assigning Value and
 * Name to a new instance.
 */
using Newtonsoft.Json;
using JsonSubTypes;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[JsonObject]

public class SdcReference : ISdcReference
{
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.ds:Reference-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "Reference";

	/// <summary>
	/// Required.Always makes JSON without "value" fail to deserialize, so the Sdc__Ref.Empty
	/// default applies only to objects built in code.
	/// </summary>
	[JsonProperty("value", Required = Required.Always)]
	
	public Sdc__Ref Value { get; set; } = Sdc__Ref.Empty;
	[JsonProperty("name", Required = Required.Always)]
	
	public string Name { get; set; } = "";
	public SdcReference() { }
	public virtual object Clone() => new SdcReference
	{ 
		Value = Value 
		, Name = Name
		
	};
	[JsonIgnore]
	public string    SdcJsonType => SdcStaticJsonType;
}
