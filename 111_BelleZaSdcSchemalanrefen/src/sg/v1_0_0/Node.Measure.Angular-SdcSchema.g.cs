using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using System.Collections.Generic;

#pragma warning disable CS1591
#pragma warning disable CS8618
#nullable enable

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{

	[JsonObject]
	public class SdcAngularMeasureNode : ISdcAngularMeasureNode
	{
		// JSON type names for deserialization, at static, object levels
		[JsonIgnore] public const string SdcStaticJsonType = "lanrefen.sg:AngularMeasureNode-1.0.0";
		[JsonIgnore] public const string SdcBareTypeName = "AngularMeasureNode";
		[JsonIgnore] public string SdcJsonType => SdcAngularMeasureNode.SdcStaticJsonType;

		[JsonProperty("points", NullValueHandling = NullValueHandling.Ignore)]
		public List<ISdcAnchorPoint> Points { get; set; } = new List<ISdcAnchorPoint>();

		[JsonProperty("label", NullValueHandling = NullValueHandling.Ignore)]
		public string? Label { get; set; }

		[JsonProperty("name")]
		[JsonRequired]
		public string Name { get; set; } = "";

		[JsonProperty("children", NullValueHandling = NullValueHandling.Ignore)]
		public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();

		[JsonProperty("properties", NullValueHandling = NullValueHandling.Ignore)]
		public List<SdcProperty__Ref> Properties { get; set; } = new List<SdcProperty__Ref>();

		public SdcAngularMeasureNode() { }

		public virtual object Clone()
		{
			return new SdcAngularMeasureNode {
				Points = new List<ISdcAnchorPoint>(this.Points),
				Label = this.Label,
				Name = this.Name,
				Children = new List<SdcNode__Ref>(this.Children),
				Properties = new List<SdcProperty__Ref>(this.Properties),
            };
		}

	}

}
