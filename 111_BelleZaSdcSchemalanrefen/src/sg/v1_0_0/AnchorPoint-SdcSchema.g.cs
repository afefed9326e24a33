using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

#pragma warning disable CS1591
#pragma warning disable CS8618
#nullable enable

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
	[JsonObject]
	public class SdcAnchorPoint : ISdcAnchorPoint
	{
		// JSON type names for deserialization, at static, object levels
		[JsonIgnore] public const string SdcStaticJsonType = "lanrefen.sg:AnchorPoint-1.0.0";
		[JsonIgnore] public const string SdcBareTypeName = "AnchorPoint";
		[JsonIgnore] public string SdcJsonType => SdcAnchorPoint.SdcStaticJsonType;

		[JsonProperty("point")]
		[JsonRequired]
		public ISdcVector3 Point { get; set; } = new SdcVector3();

		[JsonProperty("normal")]
		[JsonRequired]
		public ISdcVector3 Normal { get; set; } = new SdcVector3();

		[JsonProperty("parent")]
		[JsonRequired]
		public SdcNode__Ref Parent { get; set; } = SdcNode__Ref.Empty;

		[JsonProperty("created", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcDateTime? Created { get; set; }

		public SdcAnchorPoint() { }

		public virtual object Clone()
		{
			return new SdcAnchorPoint {
				Point = (ISdcVector3)this.Point.Clone(),
				Normal = (ISdcVector3)this.Normal.Clone(),
				Parent = this.Parent,
				Created = this.Created?.Clone() as ISdcDateTime,
            };
		}

	}

}
