using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

#pragma warning disable CS1591
#pragma warning disable CS8618
#nullable enable

namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
	[JsonObject]
	public class SdcTime : ISdcTime
	{
		// JSON type names for deserialization, at static, object levels
		[JsonIgnore] public const string SdcStaticJsonType = "lanrefen.st:Time-1.0.0";
		[JsonIgnore] public const string SdcBareTypeName = "Time";
		[JsonIgnore] public string SdcJsonType => SdcTime.SdcStaticJsonType;

		[JsonProperty("value")]
		[JsonRequired]
		public double Value { get; set; }

		[JsonProperty("unitSystem")]
		[JsonRequired]
		public string UnitSystem { get; set; } = "";

		public SdcTime() { }

		public virtual object Clone()
		{
			return new SdcTime {
				Value = this.Value,
				UnitSystem = this.UnitSystem,
            };
		}

	}

}
