namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
	using System;
	using System.Linq;
	using System.ComponentModel;
	using System.Collections.Generic;
	
	using Newtonsoft.Json;
	
	using BelleZa.SdcSchema.lanrefen.generated;
	
	/// <summary>
	/// Direct mapping of SdcMeasurePoint
	/// Interface: ISdcMeasurePoint
	/// </summary>
	[JsonObject]
	public class SdcMeasurePoint : ISdcMeasurePoint
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:MeasurePoint-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "MeasurePoint";
		
		/// <summary>
		/// Converted through the implicit operator, so the same AsString text is kept.
		/// </summary>
		[JsonIgnore]
		public Sdc__Ref Ref { get => (Sdc__Ref)MetILInstructionRef; }
		
		[JsonProperty("_id")]
		public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;
		
		[JsonProperty("bucket")]
		[JsonRequired]
		public string Bucket { get; set; } = "";
		
		[JsonProperty("nominalSurfacePoint")]
		[JsonRequired]
		public BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.ISdcSurfacePoint NominalSurfacePoint { get; set; } = new BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcSurfacePoint();
		
		[JsonProperty("specifiedJointPositions")]
		public System.Collections.Generic.Dictionary<string, double> SpecifiedJointPositions { get; set; } = new System.Collections.Generic.Dictionary<string, double>();
		
		[JsonProperty("inputMetILTransforms", NullValueHandling = NullValueHandling.Ignore)]
		public System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref> InputMetILTransforms { get; set; } = new System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref>();
		
		[JsonProperty("additionalParameters")]
		public System.Collections.Generic.Dictionary<string, string> AdditionalParameters { get; set; } = new System.Collections.Generic.Dictionary<string, string>();
		
		public SdcMeasurePoint() {}
		
		/// <summary>
		/// Dictionaries and the transform list are copied into new collections, so adding or
		/// removing entries in the clone leaves the source untouched. The transform references are
		/// structs, so ToList copies their values. NominalSurfacePoint is cloned, and the clone
		/// keeps the source's MetILInstructionRef.
		/// </summary>
		public virtual object Clone()
		{
			// DetailBucket and StrategyInstanceId live only on this type. Any new property must be
			// added here, or the copy resets it to its default.
			return new SdcMeasurePoint()
			{
				MetILInstructionRef = this.MetILInstructionRef,
				Arm = this.Arm,
				ToolEndIndex = this.ToolEndIndex,
				Bucket = this.Bucket,
				DetailBucket = this.DetailBucket,
				IndexInBucket = this.IndexInBucket,
				NominalSurfacePoint = (BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.ISdcSurfacePoint)((ICloneable)this.NominalSurfacePoint).Clone(),
				UseNominalCalibration = this.UseNominalCalibration,
				SpecifiedJointPositions = this.SpecifiedJointPositions.ToDictionary(entry => entry.Key, entry => entry.Value),
				InputMetILTransforms = this.InputMetILTransforms.ToList(),
				StrategyInstanceId = this.StrategyInstanceId,
				DisplayName = this.DisplayName,
				AdditionalParameters = this.AdditionalParameters.ToDictionary(entry => entry.Key, entry => entry.Value),
				EstimatedExecutionTimeMilliseconds = this.EstimatedExecutionTimeMilliseconds,
			};
		}
		
		#region Intrinsic properties
		
		/// <summary>
		/// The arm to use for this instruction. If none is provided, the system will select by default the main arm
		/// </summary>
		[JsonProperty("arm", NullValueHandling = NullValueHandling.Ignore)]
		public uint? Arm { get; set; }
		
		/// <summary>
		/// The index of the tool end point to use during this instruction. If none is provided, a default tool end point will be used
		/// </summary>
		[JsonProperty("toolEndIndex")]
		[JsonRequired]
		public uint ToolEndIndex { get; set; }
		
		/// <summary>
		/// The name of the bucket containing the nominal measure point to be measured. The nominal points contained in this bucket may not be measure point. Use 'DetailBucket' to specify the name of the bucket containing the measure points
		/// </summary>
		[JsonProperty("detailBucket", NullValueHandling = NullValueHandling.Ignore)]
		public string? DetailBucket { get; set; }
		
		/// <summary>
		/// What is the index in the bucket to check
		/// </summary>
		[JsonProperty("indexInBucket")]
		[JsonRequired]
		public uint IndexInBucket { get; set; }
		
		/// <summary>
		/// Should the transform parameters be reloaded before this instruction runs
		/// </summary>
		[JsonProperty("useNominalCalibration", NullValueHandling = NullValueHandling.Ignore)]
		public bool? UseNominalCalibration { get; set; }
		
		/// <summary>
		/// Identity of strategy to use to measure the nominal point
		/// </summary>
		[JsonProperty("strategyInstanceId", NullValueHandling = NullValueHandling.Ignore)]
		public int? StrategyInstanceId { get; set; }
		
		/// <summary>
		/// Name of instance to show to user
		/// </summary>
		[JsonProperty("displayName", NullValueHandling = NullValueHandling.Ignore)]
		public string? DisplayName { get; set; }
		
		/// <summary>
		/// How long is this instruction likely to take, for the purposes of estimating how long an entire sequence of instructions will take
		/// </summary>
		[JsonProperty("estimatedExecutionTimeMilliseconds", NullValueHandling = NullValueHandling.Ignore)]
		public int? EstimatedExecutionTimeMilliseconds { get; set; }
		
		#endregion Intrinsic properties
		
		#region ISdcMetILInstruction
		#endregion ISdcMetILInstruction
		
		#region Object Type Metadata
		
		/// <summary>
		/// This mirrors SdcStaticJsonType so the versioned tag can be read through an instance.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType
		{
			get { return SdcStaticJsonType; }
		}
		
		#endregion Object Type Metadata
	}
	
	/// <summary>
	/// SdcMeasurePoint, SdcMeasurePoint__Ref
	/// Interface: ISdcMeasurePoint
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMeasurePoint__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcMeasurePoint__Ref : ISdc__Ref
	{
		/// <summary>
		/// Explicit because the target kind is not verified. A string with a colon keeps its
		/// existing prefix.
		/// </summary>
		public static explicit operator SdcMeasurePoint__Ref(SdcMetILInstruction__Ref source) { return new SdcMeasurePoint__Ref(source.AsString); }
		public static implicit operator SdcMetILInstruction__Ref(SdcMeasurePoint__Ref source) { return new SdcMetILInstruction__Ref(source.AsString); }
		public static explicit operator SdcMeasurePoint__Ref(Sdc__Ref source) { return new SdcMeasurePoint__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(SdcMeasurePoint__Ref source) { return new Sdc__Ref(source.AsString); }
		
		public static readonly Type TypeReferredTo = typeof(SdcMeasurePoint);
		public const string Knuckle = "MEASUREPOINT";
		
		/// <summary>
		/// A string with a colon is stored verbatim. Otherwise it becomes "MEASUREPOINT:" plus the
		/// value. A null value throws.
		/// </summary>
		public SdcMeasurePoint__Ref(string value)
		{
			if (value.Contains(":"))
			{
				AsString = value;
				return;
			}
			else
			{
				AsString = Knuckle + ':' + value;
			}
		}
		
		public SdcMeasurePoint__Ref(Guid source)
		{
			AsString = Knuckle + ':' + source;
		}
		
		/// <summary>
		/// Each call gets a new Guid. default() leaves AsString null.
		/// </summary>
		public SdcMeasurePoint__Ref() : this(Guid.NewGuid()) { }
		
		public string AsString {get; init;}
		
		[JsonIgnore]
		public Guid AsGuid { get => Guid.Parse(GuidString); }
		
		public string GuidString { get => AsString.Split(':').Last(); }
		
		public override string ToString() { return AsString; }
		
		public static SdcMeasurePoint__Ref Empty = new SdcMeasurePoint__Ref(Guid.Empty);
		
		/// <summary>
		/// Equality uses only the suffix after the last colon, so "A:x" equals "B:x".
		/// </summary>
		public static bool operator == (SdcMeasurePoint__Ref lhs, SdcMeasurePoint__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator != (SdcMeasurePoint__Ref lhs, SdcMeasurePoint__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
		public bool Equals(SdcMeasurePoint__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object? obj) { return (obj is SdcMeasurePoint__Ref other) && Equals(other); }
		public override int GetHashCode() { return GuidString.GetHashCode(); }
	}
}
