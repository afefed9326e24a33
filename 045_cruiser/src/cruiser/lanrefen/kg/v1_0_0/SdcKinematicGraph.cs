/*
 * Defines a JSON-serializable model of a kinematic graph. A graph object holds a name, a root
 * reference and a string-keyed dictionary of nodes, alongside node subclasses, positioner kinds, a
 * connection entity and typed reference classes. Nodes point to their children by reference rather
 * than by object, so links are resolved through the graph's Nodes dictionary keyed by a ref's
 * AsString form, as RootNode does. Each model class pairs a copy constructor with a Clone that
 * calls it, and overrides SdcJsonType with its own type string. The graph and connection refs
 * resolve through a static Dereferencer delegate, which must be assigned before DerefAsync or
 * IsValid are called. DeepClone builds a re-identified copy of a graph by rewriting node ref
 * strings in its serialized JSON.
 */
using cruiser.generated;
using SdcEnum_Gender__SdcConnectorNode = BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcEnum_Gender__SdcConnectorNode;
using SdcEnum_BacklashCompensation__SdcFeedPositioner = BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcEnum_BacklashCompensation__SdcFeedPositioner;
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Internal.Schema.V1009;
using Internal.Schema.V1009.Exceptions;
using System.Threading.Tasks;
using System.ComponentModel;
using System.Linq.Expressions;

namespace cruiser.lanrefen.kg.v1_0_0
{
	/// <summary>
	/// The Nodes dictionary is the only place nodes are held. Root and each node's Children hold
	/// refs that are looked up by their AsString form. IRefable is met through Ref, which returns
	/// the graph's own SdcKinematicGraphRef.
	/// </summary>
	[JsonObject]
	public class SdcKinematicGraph : SdcBase, IRefable
	{
		/// <summary>
		/// Serialized as "_id". The initializer creates a ref with a fresh Guid, so each newly
		/// built graph has its own identity unless deserialization or assignment replaces it.
		/// </summary>
		[JsonProperty("_id")]
		public SdcKinematicGraphRef SdcKinematicGraphRef { get; set; } = new SdcKinematicGraphRef();

		/// <summary>
		/// Result of DeepClone. It keeps the source graph, the rebuilt copy and the old-to-new node
		/// ref mapping, so refs held outside the graph can be translated to the copy.
		/// </summary>
		public class ClonedKinematicGraph
		{
			public readonly SdcKinematicGraph Original;
			public readonly SdcKinematicGraph Clone;
			/// <summary>
			/// Keys are the source nodes' refs, read through each node's SdcNodeRef property.
			/// Values are "NODE"-typed refs built from the XORed Guids.
			/// </summary>
			public readonly IReadOnlyDictionary<SdcNodeRef, SdcNodeRef> MapOriginalRefsToCloneRefs;

			public ClonedKinematicGraph(SdcKinematicGraph original, SdcKinematicGraph clone, 
				IReadOnlyDictionary<SdcNodeRef, SdcNodeRef> mapOriginalRefsToCloneRefs)
			{
				this.Original = original;
				this.Clone = clone;
				this.MapOriginalRefsToCloneRefs = mapOriginalRefsToCloneRefs;
			}
		}
		/// <summary>
		/// Stores the caller's dictionary itself rather than a copy, so later changes made through
		/// either side show in both.
		/// </summary>
		public SdcKinematicGraph(String name, SdcNodeRef root, Dictionary<String, SdcNode> nodes)
		{
			Nodes = nodes;
			Name = name;
			Root = root;
		}

		[JsonProperty("name")]
		public String Name = "";

		[JsonProperty("root")]
		public SdcNodeRef Root = new SdcNodeRef();

		/// <summary>
		/// Keys must equal the AsString form of node refs, because RootNode and child lookups
		/// search this dictionary by that string.
		/// </summary>
		[JsonProperty("nodes")]
		public Dictionary<String, SdcNode> Nodes = new Dictionary<String, SdcNode>();

		[JsonIgnore]
		public SdcNode RootNode
		{
			// Looks up Root.AsString in Nodes and throws InvalidDataException when the key is
			// absent. A default-constructed graph throws here, since its Nodes is empty while its
			// Root is a fresh ref.
			get
			{
				String key = Root.AsString;
				if (!Nodes.ContainsKey(key))
				{
					throw new System.IO.InvalidDataException("Cannot find KinematicGraph root node");
				}
				return Nodes[key];
			}
		}

		/// <summary>
		/// Derives each node's new Guid as the byte-wise XOR of the component instance Guid and the
		/// node's Guid. Cloning the same node for the same instance therefore yields the same new
		/// ref every time, while two instances yield two different refs. For example, if byte 0 is
		/// 0x0F in the instance and 0xF0 in the node, byte 0 of the new Guid is 0xFF.
		/// </summary>
		public ClonedKinematicGraph DeepClone(prd.v1_0_0.SdcComponentInstanceRef componentInstanceRef)
		{
			// The XOR'ed node refs must be globally unique to avoid instance aliasing during graph migration
			Dictionary<SdcNodeRef, SdcNodeRef> map = new Dictionary<SdcNodeRef, SdcNodeRef>();
			// Guid.ToByteArray always returns 16 bytes, which matches the fixed bound of the loop
			// below.
			byte[] componentInstanceBytes = componentInstanceRef.AsGuid.ToByteArray();
			foreach (var entry in Nodes)
			{
				byte[] nodeBytes = entry.Value.SdcNodeRef.AsGuid.ToByteArray();
				byte[] xorBuffer = new byte[16];
				for (int index = 0; index < 16; ++index)
				{
					xorBuffer[index] = (byte)(componentInstanceBytes[index] ^ nodeBytes[index]);
				}
				// The new ref is built with type "NODE" whatever the node's concrete ref type is.
				// The map is keyed by the node's ref, so nodes that report equal refs end up
				// sharing one entry.
				map[entry.Value.SdcNodeRef] = new SdcNodeRef("NODE", new Guid(xorBuffer));
			}

			// Serializing the whole graph lets a text rewrite reach every place an old ref's
			// AsString appears in the JSON, without walking root, ids and child lists one by one.
			String jsonRep = Internal.Schema.V1009.JsonConvert.SerializeObject(this);
			foreach (var m in map)
			{
				// This is plain substring replacement, applied once per map entry in enumeration
				// order, and each pass works on the previous pass's output.
				jsonRep = jsonRep.Replace(m.Key.AsString, m.Value.AsString);
			}

			// Deserializing builds fresh objects, so the copy shares no node instances with this
			// graph. The result is typed nullable and is passed on without a null check.
			SdcKinematicGraph? clone = Internal.Schema.V1009.JsonConvert.DeserializeObject<SdcKinematicGraph>(jsonRep);

			return new ClonedKinematicGraph(this, clone, map);
		}

        /// <summary>
        /// Satisfies IRefable by exposing the graph's own id ref.
        /// </summary>
        [JsonIgnore]
        public virtual SdcRef Ref => SdcKinematicGraphRef;

        #region For tier 2


#pragma warning restore 8618
        public SdcKinematicGraph() : base() { }

        /// <summary>
        /// Builds a new Nodes dictionary but reuses the same node objects and the same Root ref. A
        /// node changed through the copy therefore changes in the source too, whereas DeepClone
        /// gives independent nodes.
        /// </summary>
        public SdcKinematicGraph(SdcKinematicGraph source) : 
            base(source) 
        {
			Name = source.Name;
			Root = source.Root;
			Nodes = source.Nodes.ToDictionary(entry => entry.Key, entry => entry.Value);
        }

        /// <summary>
        /// Returns the copy-constructor result, with the node sharing described there.
        /// </summary>
        public virtual Object Clone() => new SdcKinematicGraph(this);

        /// <summary>
        /// Type string this class reports through the SdcJsonType override.
        /// </summary>
        protected override string SdcJsonType => "cruiser.lanrefen.kg:KinematicGraph-1.0.0";
        #endregion
    }


	/// <summary> This abstract type represents members of the SdcNode
	/// discriminated union </summary>
	[JsonObject]
	public abstract class SdcNode : SdcBase
	{
		/// <summary>
		/// Each concrete node overrides this by calling its own copy constructor.
		/// </summary>
		public abstract Object Clone();
		/// <summary>
		/// Returns the id ref of whichever listed concrete type this node is. The first matching
		/// arm wins, and any unlisted subclass gets SdcNodeRef.Empty.
		/// </summary>
		public SdcNodeRef SdcNodeRef
		{
			get
			{
				return this switch {
					SdcConnectorNode c => c.SdcConnectorNodeRef,
					SdcContainerNode c => c.SdcContainerNodeRef,
					SdcLinearJointNode l => l.SdcLinearJointNodeRef,
					SdcRotationalJointNode r => r.SdcRotationalJointNodeRef,
					SdcMountNode m => m.SdcMountNodeRef,
					SdcEndNode e => e.SdcEndNodeRef,
					_ => SdcNodeRef.Empty
				};
			}
		}

		[JsonProperty("name")]
		public String ?Name;

		/// <summary>
		/// Reads the "Source" entry of Properties. It returns SdcPartRef.Empty when the key is
		/// missing, the entry's Reference when the entry is an SdcComponentReference, and null for
		/// any other entry type.
		/// </summary>
		[JsonIgnore]
		public prd.v1_0_0.SdcComponentRef Source
		{
			get
			{
				if (!Properties.ContainsKey("Source"))
				{
					return prd.v1_0_0.SdcPartRef.Empty;
				}

				return Properties["Source"] switch {
					prd.v1_0_0.SdcComponentReference sourceRef => sourceRef.Reference,
					_ => null
				};
			}
		}
		/// <summary>
		/// Marked JsonIgnore, so it is Empty after deserialization, including the JSON round trip
		/// in DeepClone. The copy constructor does not carry it over either.
		/// </summary>
		[JsonIgnore]
		public prd.v1_0_0.SdcComponentInstanceRef SdcComponentInstanceRef = prd.v1_0_0.SdcComponentInstanceRef.Empty;

		/// <summary>
		/// Child links are refs, not objects, and each resolves to a node through the owning
		/// graph's Nodes dictionary.
		/// </summary>
		[JsonProperty("children")]
		public List<SdcNodeRef> Children = new List<SdcNodeRef>();

		/// <summary>
		/// Keyed by property name. The Source property reads the "Source" entry from here.
		/// </summary>
		[JsonProperty("properties")]
		public Dictionary<String, prd.v1_0_0.SdcBusinessEntity> Properties = new Dictionary<String, prd.v1_0_0.SdcBusinessEntity>();

        #region For tier 2

        public SdcNode() : base() { }

        /// <summary>
        /// Creates new Children and Properties collections, but the ref and entity objects inside
        /// them are shared with the source.
        /// </summary>
        public SdcNode(SdcNode source) : 
            base(source) 
        { 
			Name = source.Name;
			Children = source.Children.ToList();
			Properties = source.Properties.ToDictionary(entry => entry.Key, entry => entry.Value);
        }


        protected override string SdcJsonType => "cruiser.lanrefen.kg:Node-1.0.0";
        #endregion
    }
   
    /// <summary>
    /// Typed reference to a kinematic graph. Its Guid-only and parameterless constructors give it
    /// the "KINEMATICGRAPH" prefix.
    /// </summary>
    [TypeConverter(typeof(RefTypeConverter<SdcKinematicGraphRef>))]
    public class SdcKinematicGraphRef : SdcRef
    {        
        /// <summary>
        /// Static, so one delegate serves every SdcKinematicGraphRef. Callers can set it but not
        /// read it, and it must be assigned before DerefAsync is used.
        /// </summary>
        public static Func<SdcKinematicGraphRef, Task<SdcKinematicGraph?>>? Dereferencer { private get; set; }

        /// <summary>
        /// Throws DereferencerNotConfiguredException when no delegate is set; otherwise it awaits
        /// the delegate with this ref. A null result means the delegate found nothing.
        /// </summary>
        public async Task<SdcKinematicGraph?> DerefAsync()
        {
            if (Dereferencer == null)
            {
                throw new DereferencerNotConfiguredException<SdcKinematicGraphRef>();
            }

            return await Dereferencer(this);
        }

        /// <summary>
        /// Returns true only when dereferencing yields a non-null graph, and any other exception
        /// becomes false. The not-configured exception is rethrown so a setup error is not reported
        /// as an invalid ref.
        /// </summary>
        public async Task<bool> IsValid()
        {
            try
            {
                return (await DerefAsync()) != null;
            }
            catch (DereferencerNotConfiguredException<SdcKinematicGraphRef>)
            {
                throw;
            }
            catch (Exception)
            {
                return false;
            }
        }


        /// <summary>
        /// Hides the base Empty with a typed instance built from Guid.Empty and this class's
        /// prefix.
        /// </summary>
        public static new SdcKinematicGraphRef Empty = new SdcKinematicGraphRef(Guid.Empty);

        #region For tier 2


        public SdcKinematicGraphRef(SdcKinematicGraphRef source) : 
            base(source) { }
        public SdcKinematicGraphRef(String source) : 
            base(source) { }
        /// <summary>
        /// Each call draws a new Guid, so every default-constructed graph id differs.
        /// </summary>
        public SdcKinematicGraphRef() :
            base($"KINEMATICGRAPH", Guid.NewGuid()) { }
        public SdcKinematicGraphRef(SdcRef source) : 
            base(source) { }
        public SdcKinematicGraphRef(Guid source) : 
            base($"KINEMATICGRAPH", source) { }
        #endregion
    }

    /// <summary>
    /// Typed reference to a connection. It uses the same dereferencing pattern as
    /// SdcKinematicGraphRef but has its own static Dereferencer, so each ref type must be
    /// configured separately.
    /// </summary>
    [TypeConverter(typeof(RefTypeConverter<SdcConnectionRef>))]
    public class SdcConnectionRef : prd.v1_0_0.SdcBusinessEntityRef
    {        
        /// <summary>
        /// Shared by all SdcConnectionRef instances, and it must be set before DerefAsync or
        /// IsValid.
        /// </summary>
        public static Func<SdcConnectionRef, Task<SdcConnection?>>? Dereferencer { private get; set; }

        public async Task<SdcConnection?> DerefAsync()
        {
            if (Dereferencer == null)
            {
                throw new DereferencerNotConfiguredException<SdcConnectionRef>();
            }

            return await Dereferencer(this);
        }

        /// <summary>
        /// Returns false for lookup failures and null results, but rethrows when no dereferencer is
        /// configured.
        /// </summary>
        public async Task<bool> IsValid()
        {
            try
            {
                return (await DerefAsync()) != null;
            }
            catch (DereferencerNotConfiguredException<SdcConnectionRef>)
            {
                throw;
            }
            catch (Exception)
            {
                return false;
            }
        }


        public static new SdcConnectionRef Empty = new SdcConnectionRef(Guid.Empty);

        #region For tier 2


        public SdcConnectionRef(SdcConnectionRef source) : 
            base(source) { }
        public SdcConnectionRef(String source) : 
            base(source) { }
        public SdcConnectionRef() :
            base($"CONNECTION", Guid.NewGuid()) { }
        public SdcConnectionRef(prd.v1_0_0.SdcBusinessEntityRef source) : 
            base(source) { }
        public SdcConnectionRef(prd.v1_0_0.SdcBusinessEntityAbstractRef source) : 
            base(source) { }
        public SdcConnectionRef(SdcRef source) : 
            base(source) { }
        public SdcConnectionRef(Guid source) : 
            base($"CONNECTION", source) { }
        #endregion
    }

	/// <summary>
	/// Business entity that relates parent connector nodes to child mount nodes by holding their
	/// refs.
	/// </summary>
	[JsonObject]
	public class SdcConnection : prd.v1_0_0.SdcBusinessEntity
	{
		[JsonProperty("parentConnectors")]
		public List<SdcConnectorNodeRef> ParentConnectors = new List<SdcConnectorNodeRef>();

		[JsonProperty("childMounts")]
		public List<SdcMountNodeRef> ChildMounts = new List<SdcMountNodeRef>();

        #region For tier 2

        public SdcConnection() : base() { }

        /// <summary>
        /// Copies both lists into new lists while sharing the ref objects in them.
        /// </summary>
        public SdcConnection(SdcConnection source) : 
            base(source) 
        { 
			ParentConnectors = source.ParentConnectors.ToList();
			ChildMounts = source.ChildMounts.ToList();
        }

        public override Object Clone() => new SdcConnection(this);

        protected override string SdcJsonType => "cruiser.lanrefen.kg:Connection-1.0.0";
        #endregion
    }

	/// <summary>
	/// Node for a connection point, carrying DH parameters, a connector type string and a gender
	/// value.
	/// </summary>
	[JsonObject]
	public class SdcConnectorNode : SdcNode, IRefable
	{
		[JsonIgnore]
        public virtual SdcRef Ref => SdcConnectorNodeRef;

		/// <summary>
		/// A fresh ref is created per instance. Nodes built in code get unique ids, and
		/// deserialized ones take the stored "_id".
		/// </summary>
		[JsonProperty("_id")]
        public SdcConnectorNodeRef SdcConnectorNodeRef { get; set; } = new SdcConnectorNodeRef();

		[JsonProperty("dhParameters")]
		public mt.v1_0_0.SdcDHParameters DhParameters = new mt.v1_0_0.SdcDHParameters();

		/// <summary> Name of an industry-standard connection </summary>
		[JsonProperty("connectorType")]
		public String ConnectorType = "";

		[JsonProperty("gender")]
        public SdcEnum_Gender__SdcConnectorNode Gender;

        #region For tier 2
#pragma warning restore 8618
        public SdcConnectorNode() : base() { }

        public SdcConnectorNode(SdcConnectorNode source) : 
                base(source) 
        { 
	        // DH parameters are cloned so the copy and the source can be edited separately. The
	        // cast requires Clone to return an SdcDHParameters.
	        DhParameters = (mt.v1_0_0.SdcDHParameters)source.DhParameters.Clone();
	        ConnectorType = source.ConnectorType;
			Gender = source.Gender;
		}

        public override Object Clone() => new SdcConnectorNode(this);

        protected override string SdcJsonType => "cruiser.lanrefen.kg:ConnectorNode-1.0.0";
        #endregion
    }
    /// <summary>
    /// Node ref whose Guid-only and parameterless constructors use the "CONNECTORNODE" prefix.
    /// </summary>
    public class SdcConnectorNodeRef : SdcNodeRef
    {


        public static new SdcConnectorNodeRef Empty = new SdcConnectorNodeRef(Guid.Empty);

        #region For tier 2


        public SdcConnectorNodeRef(SdcConnectorNodeRef source) : 
            base(source) { }
        public SdcConnectorNodeRef(String source) : 
            base(source) { }
        public SdcConnectorNodeRef() :
            base($"CONNECTORNODE", Guid.NewGuid()) { }
        public SdcConnectorNodeRef(SdcNodeRef source) : 
            base(source) { }
        public SdcConnectorNodeRef(SdcRef source) : 
            base(source) { }
        public SdcConnectorNodeRef(Guid source) : 
            base($"CONNECTORNODE", source) { }
        #endregion
    }

	/// <summary>
	/// Node that carries only DH parameters beyond the common node fields.
	/// </summary>
	[JsonObject]
	public class SdcContainerNode : SdcNode, IRefable
	{
		[JsonIgnore]
        public virtual SdcRef Ref => SdcContainerNodeRef;

		[JsonProperty("_id")]
        public SdcContainerNodeRef SdcContainerNodeRef { get; set; } = new SdcContainerNodeRef();

		[JsonProperty("dhParameters")]
		public mt.v1_0_0.SdcDHParameters DhParameters = new mt.v1_0_0.SdcDHParameters();

        #region For tier 2

        public SdcContainerNode() : base() { }

        public SdcContainerNode(SdcContainerNode source) : 
                base(source) 
        { 
	        // Clones the DH parameters so they are not shared between copies.
	        DhParameters = (mt.v1_0_0.SdcDHParameters)source.DhParameters.Clone();
        }

        public override Object Clone() => new SdcContainerNode(this);

        protected override string SdcJsonType => "cruiser.lanrefen.kg:ContainerNode-1.0.0";
        #endregion
    }
    /// <summary>
    /// Node ref whose Guid-only and parameterless constructors use the "CONTAINERNODE" prefix.
    /// </summary>
    public class SdcContainerNodeRef : SdcNodeRef
    {


        public static new SdcContainerNodeRef Empty = new SdcContainerNodeRef(Guid.Empty);

        #region For tier 2


        public SdcContainerNodeRef(SdcContainerNodeRef source) : 
            base(source) { }
        public SdcContainerNodeRef(String source) : 
            base(source) { }
        public SdcContainerNodeRef() :
            base($"CONTAINERNODE", Guid.NewGuid()) { }
        public SdcContainerNodeRef(SdcNodeRef source) : 
            base(source) { }
        public SdcContainerNodeRef(SdcRef source) : 
            base(source) { }
        public SdcContainerNodeRef(Guid source) : 
            base($"CONTAINERNODE", source) { }
        #endregion
    }
    /// <summary>
    /// Node ref with the "ENDNODE" prefix, referenced by the SdcNodeRef switch for end nodes.
    /// </summary>
    public class SdcEndNodeRef : SdcNodeRef
    {


        public static new SdcEndNodeRef Empty = new SdcEndNodeRef(Guid.Empty);

        #region For tier 2


        public SdcEndNodeRef(SdcEndNodeRef source) : 
            base(source) { }
        public SdcEndNodeRef(String source) : 
            base(source) { }
        public SdcEndNodeRef() :
            base($"ENDNODE", Guid.NewGuid()) { }
        public SdcEndNodeRef(SdcNodeRef source) : 
            base(source) { }
        public SdcEndNodeRef(SdcRef source) : 
            base(source) { }
        public SdcEndNodeRef(Guid source) : 
            base($"ENDNODE", source) { }
        #endregion
    }

	/// <summary>
	/// Positioner with travel limits, accuracy figures, rates, acceleration, deceleration, gear
	/// ratio and a backlash compensation setting.
	/// </summary>
	[JsonObject]
	public class SdcFeedPositioner : SdcPositionerBase
	{
		[JsonProperty("lowerLimit")]
		public double LowerLimit;

		[JsonProperty("upperLimit")]
		public double UpperLimit;

		[JsonProperty("backlashCompensation")]
        public SdcEnum_BacklashCompensation__SdcFeedPositioner BacklashCompensation;

		[JsonProperty("accuracy")]
		public double Accuracy;

		[JsonProperty("repeatability")]
		public double Repeatability;

		[JsonProperty("maximumRate")]
		public double MaximumRate;

		[JsonProperty("rapidRate")]
		public double RapidRate;

		[JsonProperty("acceleration")]
		public double Acceleration;

		[JsonProperty("deceleration")]
		public double Deceleration;

		[JsonProperty("gearRatio")]
		public double GearRatio;

        #region For tier 2
        public SdcFeedPositioner() : base() { }

        /// <summary>
        /// Every field here is a value type, so assigning each one gives a fully separate copy of
        /// this class's own fields.
        /// </summary>
        public SdcFeedPositioner(SdcFeedPositioner source) : 
            base(source) 
        { 
			LowerLimit = source.LowerLimit;
			UpperLimit = source.UpperLimit;
			BacklashCompensation = source.BacklashCompensation;
			Accuracy = source.Accuracy;
			Repeatability = source.Repeatability;
			MaximumRate = source.MaximumRate;
			RapidRate = source.RapidRate;
			Acceleration = source.Acceleration;
			Deceleration = source.Deceleration;
			GearRatio = source.GearRatio;
        }

        public override Object Clone() => new SdcFeedPositioner(this);

        protected override string SdcJsonType => "cruiser.lanrefen.kg:FeedPositioner-1.0.0";
        #endregion
    }
    /// <summary>
    /// Positioner ref whose Guid-only and parameterless constructors use the "FEEDPOSITIONER"
    /// prefix.
    /// </summary>
    public class SdcFeedPositionerRef : SdcPositionerBaseRef
    {

        public static new SdcFeedPositionerRef Empty = new SdcFeedPositionerRef(Guid.Empty);

        #region For tier 2


        public SdcFeedPositionerRef(SdcFeedPositionerRef source) : 
            base(source) { }
        public SdcFeedPositionerRef(String source) : 
            base(source) { }
        public SdcFeedPositionerRef() :
            base($"FEEDPOSITIONER", Guid.NewGuid()) { }
        public SdcFeedPositionerRef(SdcPositionerBaseRef source) : 
            base(source) { }
        public SdcFeedPositionerRef(SdcRef source) : 
            base(source) { }
        public SdcFeedPositionerRef(Guid source) : 
            base($"FEEDPOSITIONER", source) { }
        #endregion
    }

	/// <summary>
	/// Positioner kind with no fields of its own, so its copy constructor only delegates to the
	/// base.
	/// </summary>
	[JsonObject]
	public class SdcFixedPositioner : SdcPositionerBase
	{

        #region For tier 2
        public SdcFixedPositioner() : base() { }

        public SdcFixedPositioner(SdcFixedPositioner source) : 
            base(source) 
        { 
        }

        public override Object Clone() => new SdcFixedPositioner(this);

        protected override string SdcJsonType => "cruiser.lanrefen.kg:FixedPositioner-1.0.0";
        #endregion
    }
    public class SdcFixedPositionerRef : SdcPositionerBaseRef
    {

        public static new SdcFixedPositionerRef Empty = new SdcFixedPositionerRef(Guid.Empty);

        #region For tier 2


        public SdcFixedPositionerRef(SdcFixedPositionerRef source) : 
            base(source) { }
        public SdcFixedPositionerRef(String source) : 
            base(source) { }
        public SdcFixedPositionerRef() :
            base($"FIXEDPOSITIONER", Guid.NewGuid()) { }
        public SdcFixedPositionerRef(SdcPositionerBaseRef source) : 
            base(source) { }
        public SdcFixedPositionerRef(SdcRef source) : 
            base(source) { }
        public SdcFixedPositionerRef(Guid source) : 
            base($"FIXEDPOSITIONER", source) { }
        #endregion
    }

	/// <summary>
	/// Positioner with a single rate, acceleration, deceleration, gear ratio and an index-pulse
	/// flag.
	/// </summary>
	[JsonObject]
	public class SdcFixedSpeedSpindlePositioner : SdcPositionerBase
	{
		[JsonProperty("rate")]
		public double Rate;

		[JsonProperty("acceleration")]
		public double Acceleration;

		[JsonProperty("deceleration")]
		public double Deceleration;

		[JsonProperty("hasIndexPulseAt0")]
		public bool HasIndexPulseAt0;

		[JsonProperty("gearRatio")]
		public double GearRatio;

        #region For tier 2
        public SdcFixedSpeedSpindlePositioner() : base() { }

        /// <summary>
        /// Copies the value fields one by one; the base constructor handles the inherited fields.
        /// </summary>
        public SdcFixedSpeedSpindlePositioner(SdcFixedSpeedSpindlePositioner source) : 
            base(source) 
        { 
			Rate = source.Rate;
			Acceleration = source.Acceleration;
			Deceleration = source.Deceleration;
			HasIndexPulseAt0 = source.HasIndexPulseAt0;
			GearRatio = source.GearRatio;
        }

        public override Object Clone() => new SdcFixedSpeedSpindlePositioner(this);

        protected override string SdcJsonType => "cruiser.lanrefen.kg:FixedSpeedSpindlePositioner-1.0.0";
        #endregion
    }
    public class SdcFixedSpeedSpindlePositionerRef : SdcPositionerBaseRef
    {

        public static new SdcFixedSpeedSpindlePositionerRef Empty = new SdcFixedSpeedSpindlePositionerRef(Guid.Empty);

        #region For tier 2


        public SdcFixedSpeedSpindlePositionerRef(SdcFixedSpeedSpindlePositionerRef source) : 
            base(source) { }
        public SdcFixedSpeedSpindlePositionerRef(String source) : 
            base(source) { }
        public SdcFixedSpeedSpindlePositionerRef() :
            base($"FIXEDSPEEDSPINDLEPOSITIONER", Guid.NewGuid()) { }
        public SdcFixedSpeedSpindlePositionerRef(SdcPositionerBaseRef source) : 
            base(source) { }
        public SdcFixedSpeedSpindlePositionerRef(SdcRef source) : 
            base(source) { }
        public SdcFixedSpeedSpindlePositionerRef(Guid source) : 
            base($"FIXEDSPEEDSPINDLEPOSITIONER", source) { }
        #endregion
    }

	/// <summary>
	/// Abstract base that holds joint settings shared by joint node kinds: lock timing, group
	/// numbers, home order, DH parameters, positioners and links to collision and glTF nodes.
	/// </summary>
	[JsonObject]
	public abstract class SdcJointNodeBase : SdcNode
	{
		/// <summary>
		/// Nullable reference, and the copy constructor checks it for null before cloning.
		/// </summary>
		[JsonProperty("lockTime")]
		public st.v1_0_0.SdcTime LockTime;

		[JsonProperty("unlockTime")]
		public st.v1_0_0.SdcTime UnlockTime;

		[JsonProperty("lockManual")]
		public Boolean? LockManual;

		/// <summary>
		/// Stored as a signed byte, so its values range from -128 to 127.
		/// </summary>
		[JsonProperty("simultaneityGroup")]
		public SByte SimultaneityGroup;

		[JsonProperty("synchronizationGroup")]
		public SByte SynchronizationGroup;

		[JsonProperty("homeOrder")]
		public SByte HomeOrder;

		[JsonProperty("dhParameters")]
		public mt.v1_0_0.SdcDHParameters DhParameters = new mt.v1_0_0.SdcDHParameters();

		[JsonProperty("positioners")]
		public List<SdcPositionerBase> Positioners = new List<SdcPositionerBase>();

		/// <summary>
		/// A ref type from a different namespace than this file's SdcNodeRef, pointing into a
		/// separate graph.
		/// </summary>
		[JsonProperty("collisionGraphNode")]
		public cg.v1_0_0.SdcNodeRef CollisionGraphNode = new cg.v1_0_0.SdcNodeRef();

		/// <summary>
		/// Nullable, so null means the joint has no glTF node index.
		/// </summary>
		[JsonProperty("gltfNode")]
		public UInt32? GltfNode;

        #region For tier 2

        public SdcJointNodeBase() : base() { }

        /// <summary>
        /// DH parameters and non-null lock times are cloned. The Positioners list is new, but its
        /// positioner objects and the CollisionGraphNode ref are shared with the source.
        /// </summary>
        public SdcJointNodeBase(SdcJointNodeBase source) : 
                base(source) 
        { 
	        DhParameters = (mt.v1_0_0.SdcDHParameters)source.DhParameters.Clone();
	        Positioners = source.Positioners.ToList();
	        LockTime = source.LockTime != null ? (st.v1_0_0.SdcTime)source.LockTime.Clone() : null;
	        UnlockTime = source.UnlockTime != null ? (st.v1_0_0.SdcTime)source.UnlockTime.Clone() : null;
	        LockManual = source.LockManual;
	        SimultaneityGroup = source.SimultaneityGroup;
	        SynchronizationGroup = source.SynchronizationGroup;
	        HomeOrder = source.HomeOrder;
	        CollisionGraphNode = source.CollisionGraphNode;
			GltfNode = source.GltfNode;
        }

        protected override string SdcJsonType => "cruiser.lanrefen.kg:JointNodeBase-1.0.0";
        #endregion
    }
    /// <summary>
    /// Unlike its sibling refs, this one's Guid constructor takes an explicit type string, and
    /// Empty passes "JOINTNODEBASE" itself.
    /// </summary>
    public class SdcJointNodeBaseRef : SdcNodeRef
    {

        public static new SdcJointNodeBaseRef Empty = new SdcJointNodeBaseRef("JOINTNODEBASE", Guid.Empty);

        #region For tier 2


        public SdcJointNodeBaseRef(SdcJointNodeBaseRef source) : 
            base(source) { }
        public SdcJointNodeBaseRef(String source) : 
            base(source) { }
        public SdcJointNodeBaseRef() :
            base($"JOINTNODEBASE", Guid.NewGuid()) { }
        public SdcJointNodeBaseRef(SdcNodeRef source) : 
            base(source) { }
        public SdcJointNodeBaseRef(SdcRef source) : 
            base(source) { }
        public SdcJointNodeBaseRef(String type, Guid source) : 
            base(type, source) { }
        #endregion
    }

	/// <summary>
	/// Business entity that wraps a single graph ref, so a graph can be held as an entity value,
	/// for instance in a node's Properties.
	/// </summary>
	[JsonObject]
	public class SdcKinematicGraphReference : prd.v1_0_0.SdcBusinessEntity
	{
		[JsonProperty("reference")]
		public SdcKinematicGraphRef Reference = new SdcKinematicGraphRef();

        #region For tier 2

        public SdcKinematicGraphReference() : base() { }

        /// <summary>
        /// Shares the same Reference object with the source rather than copying it.
        /// </summary>
        public SdcKinematicGraphReference(SdcKinematicGraphReference source) : 
            base(source) 
        { 
			Reference = source.Reference;
        }

        public override Object Clone() => new SdcKinematicGraphReference(this);

        protected override string SdcJsonType => "cruiser.lanrefen.kg:KinematicGraphReference-1.0.0";
        #endregion
    }
    /// <summary>
    /// Entity ref whose Guid-only and parameterless constructors use the "KINEMATICGRAPHREFERENCE"
    /// prefix.
    /// </summary>
    public class SdcKinematicGraphReferenceRef : prd.v1_0_0.SdcBusinessEntityRef
    {

        public static new SdcKinematicGraphReferenceRef Empty = new SdcKinematicGraphReferenceRef(Guid.Empty);

        #region For tier 2


        public SdcKinematicGraphReferenceRef(SdcKinematicGraphReferenceRef source) : 
            base(source) { }
        public SdcKinematicGraphReferenceRef(String source) : 
            base(source) { }
        public SdcKinematicGraphReferenceRef() :
            base($"KINEMATICGRAPHREFERENCE", Guid.NewGuid()) { }
        public SdcKinematicGraphReferenceRef(prd.v1_0_0.SdcBusinessEntityRef source) : 
            base(source) { }
        public SdcKinematicGraphReferenceRef(prd.v1_0_0.SdcBusinessEntityAbstractRef source) : 
            base(source) { }
        public SdcKinematicGraphReferenceRef(SdcRef source) : 
            base(source) { }
        public SdcKinematicGraphReferenceRef(Guid source) : 
            base($"KINEMATICGRAPHREFERENCE", source) { }
        #endregion
    }
}
