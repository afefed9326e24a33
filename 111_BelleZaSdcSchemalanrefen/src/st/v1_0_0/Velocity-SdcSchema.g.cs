using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

#pragma warning disable CS1591
#pragma warning disable CS8618
#nullable enable

namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
	[JsonObject]
	public class SdcVelocity : ISdcVelocity
	{
		// JSON type names for deserialization, at static, object levels
		[JsonIgnore] public const string SdcStaticJsonType = "lanrefen.st:Velocity-1.0.0";
		[JsonIgnore] public const string SdcBareTypeName = "Velocity";
		[JsonIgnore] public string SdcJsonType => SdcVelocity.SdcStaticJsonType;

		[JsonProperty("value")]
		[JsonRequired]
		public double Value { get; set; }

		[JsonProperty("unitSystem")]
		[JsonRequired]
		public string UnitSystem { get; set; } = "";

		public SdcVelocity() { }

		public virtual object Clone()
		{
			return new SdcVelocity {
				Value = this.Value,
				UnitSystem = this.UnitSystem,
            };
		}

	}

}
