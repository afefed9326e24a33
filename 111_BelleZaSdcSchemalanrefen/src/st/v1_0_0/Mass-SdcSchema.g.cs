using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

#pragma warning disable CS1591
#pragma warning disable CS8618
#nullable enable

namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
	[JsonObject]
	public partial class SdcMass : ISdcMass
	{
		// JSON type names for deserialization, at static, object levels
		[JsonIgnore] public const string SdcStaticJsonType = "lanrefen.st:Mass-1.0.0";
		[JsonIgnore] public const string SdcBareTypeName = "Mass";
		[JsonIgnore] public string SdcJsonType => SdcMass.SdcStaticJsonType;

		public SdcMass() { }

		public virtual object Clone()
		{
			return new SdcMass {
				Value = this.Value,
				UnitSystem = this.UnitSystem,
            };
		}

	}

}
