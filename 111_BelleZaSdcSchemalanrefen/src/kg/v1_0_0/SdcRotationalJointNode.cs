/*
 * Models a rotational joint node of the knowledge graph as a JSON-mapped class, with a typed
 * reference struct for it. The node holds its own identity (NodeRef, also exposed as the generic
 * Ref) and double joint values. It also holds DH parameters, a list of positioners, optional lock
 * and unlock times, three SByte fields, child node references and a string-keyed property bag. The
 * scene-graph and collision-graph fields use the SdcNode__Ref types of the sg and cg namespaces,
 * spelled out in full because this namespace has its own SdcNode__Ref. Clone gives the copy its
 * own DH parameters, lock and unlock times, lists and dictionary, but the positioner and entity
 * objects inside them are shared with the source.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.st.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
    /// <summary>
    /// GENERATED
    /// </summary>
    [JsonObject]
    public class SdcRotationalJointNode : ISdcRotationalJointNode
    {
        /// <summary>
        /// SdcJsonType returns this schema type string for every instance. It joins the
        /// "lanrefen.kg" prefix, the bare name below and the "1.0.0" suffix.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.kg:RotationalJointNode-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName   = "RotationalJointNode";
        
        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonIgnore]
        public Sdc__Ref Ref { get => NodeRef; }

        #region properties

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "_id")]
        public SdcNode__Ref NodeRef { get; set; } = SdcNode__Ref.Empty;

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "designValue", Required = Required.Always)]
        public double DesignValue { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "value", Required = Required.Always)]
        public double Value { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "parkValue", NullValueHandling = NullValueHandling.Ignore)]
        public Double? ParkValue { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "dhParameters", Required = Required.Always)]
        public ISdcDHParameters DhParameters { get; set; } = new SdcDHParameters();

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "positioners", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcPositionerBase> Positioners { get; set; } = new List<ISdcPositionerBase>();

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "lockTime", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcTime? LockTime { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "unlockTime", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcTime? UnlockTime { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "lockManual", NullValueHandling = NullValueHandling.Ignore)]
        public Boolean? LockManual { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "simultaneityGroup", Required = Required.Always)]
        public SByte SimultaneityGroup { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "synchronizationGroup", Required = Required.Always)]
        public SByte SynchronizationGroup { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "homeOrder", Required = Required.Always)]
        public SByte HomeOrder { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "sceneGraphNode", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcNode__Ref SceneGraphNode { get; set; } = BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcNode__Ref.Empty;

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "collisionGraphNode", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcNode__Ref CollisionGraphNode { get; set; } = BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcNode__Ref.Empty;

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "gltfNode", NullValueHandling = NullValueHandling.Ignore)]
        public Int32? GltfNode { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "name", NullValueHandling = NullValueHandling.Ignore)]
        public String? Name { get; set; }

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "children", NullValueHandling = NullValueHandling.Ignore)]
        public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();

        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonProperty(PropertyName = "properties")]
        public Dictionary<string, ISdcBusinessEntity> Properties { get; set; } = new Dictionary<string, ISdcBusinessEntity>();
        #endregion

        /// <summary>
        /// Property initializers give a new node Empty references, a new SdcDHParameters, and empty
        /// Positioners, Children and Properties collections. When Newtonsoft reads JSON, any
        /// Required.Always property that is missing or null raises JsonSerializationException,
        /// while a missing "_id" just leaves NodeRef at Empty. Null-ignored properties are left out
        /// of written JSON only when they are null, so empty lists are still written as []. Clone
        /// calls methods on DhParameters, Positioners, Children and Properties, so it throws if any
        /// of them has been set to null.
        /// </summary>
        public SdcRotationalJointNode()
        {
        }
        /// <summary>
        /// NodeRef is copied, so the clone keeps the source's identity.
        /// </summary>
        public virtual object Clone() { return new SdcRotationalJointNode()
        {
            NodeRef = NodeRef,
            DesignValue = DesignValue,
            Value = Value,
            ParkValue = ParkValue,
            DhParameters = (ISdcDHParameters)DhParameters.Clone(),
            Positioners = Positioners.ToList(),
            LockTime = LockTime != null ? (ISdcTime)LockTime.Clone() : null,
            UnlockTime = UnlockTime != null ? (ISdcTime)UnlockTime.Clone() : null,
            LockManual = LockManual,
            SimultaneityGroup = SimultaneityGroup,
            SynchronizationGroup = SynchronizationGroup,
            HomeOrder = HomeOrder,
            SceneGraphNode = SceneGraphNode,
            CollisionGraphNode = CollisionGraphNode,
            GltfNode = GltfNode,
            Name = Name,
            Children = Children.ToList(),
            Properties = Properties.ToDictionary(entry => entry.Key, entry => entry.Value),
        };}


        #region ISdcSerializable implementation
        /// <summary>
        /// GENERATED
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType { get => SdcStaticJsonType; }
        #endregion

    }

    /// <summary>
    /// Typed reference to a rotational joint node. The attributes attach the shared generic
    /// reference converters for TypeConverter and Newtonsoft use.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcRotationalJointNode__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcRotationalJointNode__Ref : ISdc__Ref
    {
        public const string Knuckle = "ROTATIONALJOINTNODE";
        
        /// <summary>
        /// Widening to SdcJointNodeBase__Ref, SdcNode__Ref or Sdc__Ref is implicit and narrowing
        /// back is explicit, and both directions just copy AsString. "ROTATIONALJOINTNODE:g"
        /// becomes an SdcNode__Ref whose text still carries that prefix, and because equality reads
        /// only g, it equals a "NODE:g" ref.
        /// </summary>
        public static explicit operator SdcRotationalJointNode__Ref(SdcJointNodeBase__Ref source) { return new SdcRotationalJointNode__Ref(source.AsString); }
        public static implicit operator SdcJointNodeBase__Ref(SdcRotationalJointNode__Ref source) { return new SdcJointNodeBase__Ref(source.AsString); }
        public static explicit operator SdcRotationalJointNode__Ref(SdcNode__Ref source) { return new SdcRotationalJointNode__Ref(source.AsString); }
        public static implicit operator SdcNode__Ref(SdcRotationalJointNode__Ref source) { return new SdcNode__Ref(source.AsString); }
        public static explicit operator SdcRotationalJointNode__Ref(Sdc__Ref source) { return new SdcRotationalJointNode__Ref(source.AsString); }
        public static implicit operator Sdc__Ref(SdcRotationalJointNode__Ref source) { return new Sdc__Ref(source.AsString); }

        /// <summary>
        /// Only colon-free input gets the prefix: "g" yields "ROTATIONALJOINTNODE:g", while
        /// "NODE:g" is stored unchanged.
        /// </summary>
        public SdcRotationalJointNode__Ref(string value) { AsString = value.Contains(":") ? value : ("ROTATIONALJOINTNODE" + ":" + value); }
        public SdcRotationalJointNode__Ref(Guid source) { AsString = "ROTATIONALJOINTNODE" + ":" + source.ToString(); }
        /// <summary>
        /// Each call draws a new random GUID, so two refs built this way are unequal. Use Empty
        /// when a fixed placeholder is needed.
        /// </summary>
        public SdcRotationalJointNode__Ref() : this(Guid.NewGuid()) { }

        public string AsString { get; init; }
        
        [JsonIgnore]
        public Guid AsGuid { get => Guid.Parse(GuidString); }

        /// <summary>
        /// Splits on every colon and keeps the last piece, so "A:B:g" gives "g", and text without a
        /// colon is returned whole.
        /// </summary>
        public string GuidString { get => AsString.Split(':').Last(); }

        public override string ToString() { return AsString; }

        public static bool operator ==(SdcRotationalJointNode__Ref lhs, SdcRotationalJointNode__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator !=(SdcRotationalJointNode__Ref lhs, SdcRotationalJointNode__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcRotationalJointNode__Ref other) => (GuidString == other.GuidString);
        /// <summary>
        /// A boxed comparison matches only this exact struct type. A boxed SdcNode__Ref with the
        /// same GUID is not equal here, even though == after converting it would say it is.
        /// </summary>
        public override bool Equals(object obj) => (obj is SdcRotationalJointNode__Ref Sdc__Ref) ? Equals(Sdc__Ref) : false;
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcRotationalJointNode__Ref Empty = new SdcRotationalJointNode__Ref(Guid.Empty);
        /// <summary>
        /// Points at the concrete SdcRotationalJointNode class, whereas SdcNode__Ref points at the
        /// ISdcNode interface.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcRotationalJointNode);
    }
}
