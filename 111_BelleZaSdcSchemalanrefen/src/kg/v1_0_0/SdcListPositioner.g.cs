using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.kg;
using BelleZa.SdcSchema.lanrefen.kg.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0 {
	[Newtonsoft.Json.JsonObjectAttribute()]
	public interface ISdcListPositioner : ISdcPositionerBase, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("positions", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public List<double> Positions { get; }
		[Newtonsoft.Json.JsonProperty("accuracy")]
		[Newtonsoft.Json.JsonRequired()]
		public double Accuracy { get; set; }
		[Newtonsoft.Json.JsonProperty("repeatability")]
		[Newtonsoft.Json.JsonRequired()]
		public double Repeatability { get; set; }
		[Newtonsoft.Json.JsonProperty("maximumRate")]
		[Newtonsoft.Json.JsonRequired()]
		public double MaximumRate { get; set; }
		[Newtonsoft.Json.JsonProperty("rapidRate")]
		[Newtonsoft.Json.JsonRequired()]
		public double RapidRate { get; set; }
		[Newtonsoft.Json.JsonProperty("acceleration")]
		[Newtonsoft.Json.JsonRequired()]
		public double Acceleration { get; set; }
		[Newtonsoft.Json.JsonProperty("deceleration")]
		[Newtonsoft.Json.JsonRequired()]
		public double Deceleration { get; set; }
	}
}
