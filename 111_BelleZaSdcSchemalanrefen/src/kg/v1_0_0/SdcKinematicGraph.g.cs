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
	public interface ISdcKinematicGraph : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("_id")]
		public SdcKinematicGraph__Ref KinematicGraphRef { get; set; }
		[Newtonsoft.Json.JsonProperty("name")]
		[Newtonsoft.Json.JsonRequired()]
		public string Name { get; set; }
		[Newtonsoft.Json.JsonProperty("root")]
		[Newtonsoft.Json.JsonRequired()]
		public SdcNode__Ref Root { get; set; }
		[Newtonsoft.Json.JsonProperty("nodes")]
		public Dictionary<string, ISdcNode> Nodes { get; set; }
	}
}
