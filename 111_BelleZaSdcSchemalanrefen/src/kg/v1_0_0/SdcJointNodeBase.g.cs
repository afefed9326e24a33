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
	public interface ISdcJointNodeBase : ISdcNode, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {
		[Newtonsoft.Json.JsonProperty("dhParameters")]
		[Newtonsoft.Json.JsonRequired()]
		public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters DhParameters { get; set; }
		[Newtonsoft.Json.JsonProperty("positioners", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public List<ISdcPositionerBase> Positioners { get; }
		[Newtonsoft.Json.JsonProperty("lockTime", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public BelleZa.SdcSchema.lanrefen.st.v1_0_0.ISdcTime LockTime { get; set; }
		[Newtonsoft.Json.JsonProperty("unlockTime", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public BelleZa.SdcSchema.lanrefen.st.v1_0_0.ISdcTime UnlockTime { get; set; }
		[Newtonsoft.Json.JsonProperty("lockManual", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public bool? LockManual { get; set; }
		[Newtonsoft.Json.JsonProperty("simultaneityGroup")]
		[Newtonsoft.Json.JsonRequired()]
		public SByte SimultaneityGroup { get; set; }
		[Newtonsoft.Json.JsonProperty("synchronizationGroup")]
		[Newtonsoft.Json.JsonRequired()]
		public SByte SynchronizationGroup { get; set; }
		[Newtonsoft.Json.JsonProperty("homeOrder")]
		[Newtonsoft.Json.JsonRequired()]
		public SByte HomeOrder { get; set; }
		[Newtonsoft.Json.JsonProperty("sceneGraphNode")]
		[Newtonsoft.Json.JsonRequired()]
		public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcNode__Ref SceneGraphNode { get; set; }
		[Newtonsoft.Json.JsonProperty("collisionGraphNode")]
		[Newtonsoft.Json.JsonRequired()]
		public BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcNode__Ref CollisionGraphNode { get; set; }
		[Newtonsoft.Json.JsonProperty("gltfNode", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
		public int? GltfNode { get; set; }
	}
}
