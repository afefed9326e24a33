using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.kg;
using BelleZa.SdcSchema.lanrefen.kg.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcFixedSpeedSpindlePositioner : ISdcPositionerBase, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("rate")]
		[Newtonsoft.Json.JsonRequired()]
		public double Rate { get; set; }
		[Newtonsoft.Json.JsonProperty("acceleration")]
		[Newtonsoft.Json.JsonRequired()]
		public double Acceleration { get; set; }
		[Newtonsoft.Json.JsonProperty("deceleration")]
		[Newtonsoft.Json.JsonRequired()]
		public double Deceleration { get; set; }
		[Newtonsoft.Json.JsonProperty("hasIndexPulseAt0")]
		[Newtonsoft.Json.JsonRequired()]
		public bool HasIndexPulseAt0 { get; set; }
		[Newtonsoft.Json.JsonProperty("gearRatio")]
		[Newtonsoft.Json.JsonRequired()]
		public double GearRatio { get; set; }
	}
}
