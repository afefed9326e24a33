using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Linq;

using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.metr.kinematiclibrary.v1_0_0 {
	/// <summary>
	/// see <see cref="ISdcPose"/>
	/// </summary>	
	[JsonObject]
	public class SdcPose : ISdcPose
	{	
		/// <summary>
		/// Type tag written for this model; it stays out of the JSON body itself, and renaming it
		/// changes which type tag stored data must carry.
		/// </summary>
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.kinematiclibrary:Pose-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "Pose";
		/// <summary>
		/// Title: Tool Assembly
		/// Description: all joints of this tool assembly will be modified by the pose.
		/// </summary>
		[JsonProperty("toolAssembly", Required = Required.Always)]
		public SdcToolAssembly__Ref ToolAssembly { get; set; } = SdcToolAssembly__Ref.Empty;
		
		/// <summary>
		/// Title: Tool End Index
		/// Description: the index of <see cref="ISdcToolEnd.JointPoses"/> that ends the subchain whose <see cref="ISdcJointPose"/>s are modified by this <see cref="ISdcPose"/>.
		/// </summary>
		[JsonProperty("toolEndIndex", Required = Required.Always)]
		public uint ToolEndIndex { get; set; }
		
		/// <summary>
		/// Title: Tool Component End
		/// Description: the <see cref="ISdcToolComponentEnd"/> that ends the subchain whose <see cref="ISdcJointPose"/>s are modified by this <see cref="ISdcPose"/>. Will be null if this pose was generated.
		/// </summary>
		[JsonProperty("toolComponentEnd", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcToolComponentEnd ToolComponentEnd { get; set; }
		
		/// <summary>
		/// Title: Sensor Type
		/// </summary>
		[JsonProperty("sensorType", Required = Required.Always)]
		public string SensorType { get; set; } = "";
		
		/// <summary>
		/// Title: Shank Vector
		/// VmModelToCmmAxes: vector from reference-sphere center to measuring-tip center
		/// </summary>
		[JsonProperty("shankVector", Required = Required.Always)]
		public ISdcVector3 ShankVector { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: Nominal Offset
		/// Description: precalculated Translation from the probable hit point to the measuring-head center.
		/// </summary>
		[JsonProperty("nominalOffset", Required = Required.Always)]
		public ISdcVector3 NominalOffset { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: JointPoses
		/// </summary>
		[JsonProperty("jointPoses", NullValueHandling = NullValueHandling.Ignore)]
		public List<ISdcJointPose> JointPoses { get; set; } = new List<ISdcJointPose>();
		
		/// <summary>
		/// Title: Calibrated
		/// Description: whether the defining data attributes (like NominalOffset) in this pose have been calculated by a calibration process.
		/// </summary>
		[JsonProperty("calibrated", Required = Required.Always)]
		public bool Calibrated { get; set; }
		/// <summary>
		/// Parameterless constructor for deserialisation; property initialisers leave the reference
		/// Empty, the vectors new, and the joint pose list empty rather than null.
		/// </summary>
		public SdcPose() {}
		/// <summary>
		/// Deep copy of the pose. The vectors and ToolComponentEnd are cloned, and a null
		/// ToolComponentEnd stays null. JointPoses gets a new list that holds the same
		/// ISdcJointPose elements, so changing an element is visible in both poses.
		/// </summary>
		public virtual object Clone() {
			return new SdcPose() {
				ToolAssembly = this.ToolAssembly,
				ToolEndIndex = this.ToolEndIndex,
				ToolComponentEnd = (this.ToolComponentEnd != null ? (ISdcToolComponentEnd)((System.ICloneable)this.ToolComponentEnd).Clone() : null),
				SensorType = this.SensorType,
				ShankVector = (ISdcVector3)((System.ICloneable)this.ShankVector).Clone(),
				NominalOffset = (ISdcVector3)((System.ICloneable)this.NominalOffset).Clone(),
				JointPoses = new List<ISdcJointPose>(this.JointPoses),
				Calibrated = this.Calibrated};
		}
		/// <summary>
		/// Instance view of the static type tag, so callers holding only the interface can read it.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;	
	}

	/// <summary>
	/// This is a model class for metadata.
	/// <br/>Title: Reference to: Pose
	/// <br/>Description: Pose
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPose__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPose__Ref : ISdc__Ref
	{
		/// <summary>
		/// Prefix put in front of a bare GUID, so "1234..." is stored as "POSE:1234...".
		/// </summary>
		public const string Knuckle = "POSE";
		/// <summary>
		/// Reference to the all-zero GUID, used as the placeholder for reference fields that have
		/// not been set.
		/// </summary>
		public static SdcPose__Ref Empty = new SdcPose__Ref(System.Guid.Empty);
		public static readonly System.Type TypeReferredTo = typeof(SdcPose);
				
		/// <summary>
		/// Only the string is carried over. A source with a different prefix keeps that prefix,
		/// because it already contains a colon.
		/// </summary>
		public static explicit operator SdcPose__Ref(Sdc__Ref source)    { return new SdcPose__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(SdcPose__Ref source)	 { return new Sdc__Ref(source.AsString); }		
		/// <summary>
		/// A value with any colon is stored unchanged, and its prefix is not checked. A value
		/// without one gets the POSE prefix. A null value throws on Contains.
		/// </summary>
		public SdcPose__Ref(string value)
		{         
			if (value.Contains(":"))
				AsString = value;         
			else
				AsString = Knuckle + ":" + value; 
		}
		/// <summary>
		/// Guid.ToString gives the hyphenated "D" form, which the prefix is then added to.
		/// </summary>
		public SdcPose__Ref(System.Guid source) : this(source.ToString()) {}
		/// <summary>
		/// Each new reference made with this constructor gets a fresh random GUID rather than
		/// Empty.
		/// </summary>
		public SdcPose__Ref() : this(System.Guid.NewGuid()) {}
		public string AsString { get; init; }
		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		/// <summary>
		/// Returns the text after the last colon. For "POSE:abc" this gives "abc".
		/// </summary>
		public string GuidString {			
			get {				
				var splits = AsString.Split(':');				
				// Only checked in debug builds. In release builds, a string without a colon
				// returns the whole string.
				Debug.Assert(splits.Length > 1);
				return splits.Last();				
			}		
		}
		public override string ToString() { return AsString; }
		/// <summary>
		/// Equality looks only at the GUID part, so "POSE:x" and "OTHER:x" count as equal.
		/// </summary>
		public static bool operator == (SdcPose__Ref lhs, SdcPose__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator != (SdcPose__Ref lhs, SdcPose__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
		public bool Equals(SdcPose__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj)
		{
			if (obj is SdcPose__Ref)
			{
				 SdcPose__Ref other = (SdcPose__Ref)obj;
				return Equals(other);
			}
			return false;
		}
		public override int GetHashCode() { return GuidString .GetHashCode(); }
	}
}
