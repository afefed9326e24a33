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
	public interface ISdcConnection : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("parentComponentInstance")]
		[Newtonsoft.Json.JsonRequired()]
		public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponentInstance__Ref ParentComponentInstance { get; set; }
		[Newtonsoft.Json.JsonProperty("parentConnectors", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public List<SdcConnectorNode__Ref> ParentConnectors { get; }
		[Newtonsoft.Json.JsonProperty("childMounts", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public List<SdcMountNode__Ref> ChildMounts { get; }
	}
}
