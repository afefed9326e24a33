namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
	using System;
	using System.Linq;
	using System.ComponentModel;
	using System.Collections.Generic;
	
	using Newtonsoft.Json;
	
	using BelleZa.SdcSchema.lanrefen.generated;
	
	/// <summary>
	/// Direct mapping of SdcManualPosition
	/// Interface: ISdcManualPosition
	/// 
	/// This instruction will pause the instruction sequence so that a human can manually guide the arm to the specified position.
	/// 
	/// </summary>
	[JsonObject]
	public class SdcManualPosition : ISdcManualPosition
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:ManualPosition-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "ManualPosition";
		
		/// <summary>
		/// The instruction reference converts implicitly, so the general reference carries the same
		/// AsString text.
		/// </summary>
		[JsonIgnore]
		public Sdc__Ref Ref { get => (Sdc__Ref)MetILInstructionRef; }
		
		[JsonProperty("_id")]
		public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;
		
		[JsonProperty("prompt")]
		[JsonRequired]
		public ISdcPrompt Prompt { get; set; } = new SdcPrompt();
		
		[JsonProperty("specifiedJointPositions")]
		public System.Collections.Generic.Dictionary<string, double> SpecifiedJointPositions { get; set; } = new System.Collections.Generic.Dictionary<string, double>();
		
		[JsonProperty("bucket")]
		[JsonRequired]
		public string Bucket { get; set; } = "";
		
		/// <summary>
		/// Extra string settings travel with the instruction. Clone copies them into a new
		/// dictionary.
		/// </summary>
		[JsonProperty("additionalParameters")]
		public System.Collections.Generic.Dictionary<string, string> AdditionalParameters { get; set; } = new System.Collections.Generic.Dictionary<string, string>();
		
		public SdcManualPosition() {}
		
		/// <summary>
		/// The dictionaries are copied entry by entry, so edits to the clone do not reach the
		/// original. The clone keeps the same MetILInstructionRef as the source. Prompt is cloned
		/// through ICloneable, so a Prompt implementation that is not ICloneable throws
		/// InvalidCastException. A null dictionary or Prompt throws here.
		/// </summary>
		public virtual object Clone()
		{
			// Every property set by deserialization must also be listed here. Any property left
			// out is reset to its default in the copy.
			return new SdcManualPosition()
			{
				MetILInstructionRef = this.MetILInstructionRef,
				Arm = this.Arm,
				ToolEndIndex = this.ToolEndIndex,
				Prompt = (ISdcPrompt)((ICloneable)this.Prompt).Clone(),
				SpecifiedJointPositions = this.SpecifiedJointPositions.ToDictionary(entry => entry.Key, entry => entry.Value),
				Bucket = this.Bucket,
				IndexInBucket = this.IndexInBucket,
				UseNominalCalibration = this.UseNominalCalibration,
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
		/// This gives instance access to the static type tag, so code holding only the object can
		/// read its versioned type name.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType
		{
			get { return SdcStaticJsonType; }
		}
		
		#endregion Object Type Metadata
	}
	
	/// <summary>
	/// SdcManualPosition, SdcManualPosition__Ref
	/// Interface: ISdcManualPosition
	/// 
	/// This instruction will pause the instruction sequence so that a human can manually guide the arm to the specified position.
	/// 
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcManualPosition__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcManualPosition__Ref : ISdc__Ref
	{
		/// <summary>
		/// Explicit because the kind is not checked. A string that already holds a colon keeps its
		/// original prefix, as in "METILINSTRUCTION:x".
		/// </summary>
		public static explicit operator SdcManualPosition__Ref(SdcMetILInstruction__Ref source) { return new SdcManualPosition__Ref(source.AsString); }
		public static implicit operator SdcMetILInstruction__Ref(SdcManualPosition__Ref source) { return new SdcMetILInstruction__Ref(source.AsString); }
		public static explicit operator SdcManualPosition__Ref(Sdc__Ref source) { return new SdcManualPosition__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(SdcManualPosition__Ref source) { return new Sdc__Ref(source.AsString); }
		
		public static readonly Type TypeReferredTo = typeof(SdcManualPosition);
		public const string Knuckle = "MANUALPOSITION";
		
		/// <summary>
		/// A value with a colon is stored unchanged. A bare value becomes "MANUALPOSITION:" plus
		/// that value. A null value throws.
		/// </summary>
		public SdcManualPosition__Ref(string value)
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
		
		public SdcManualPosition__Ref(Guid source)
		{
			AsString = Knuckle + ':' + source;
		}
		
		/// <summary>
		/// Each call makes a new Guid. default() bypasses this constructor and leaves AsString
		/// null.
		/// </summary>
		public SdcManualPosition__Ref() : this(Guid.NewGuid()) { }
		
		public string AsString {get; init;}
		
		[JsonIgnore]
		public Guid AsGuid { get => Guid.Parse(GuidString); }
		
		/// <summary>
		/// Takes the text after the last colon, so "MANUALPOSITION:abc" gives "abc". AsGuid throws
		/// a FormatException when this text is not a Guid.
		/// </summary>
		public string GuidString { get => AsString.Split(':').Last(); }
		
		public override string ToString() { return AsString; }
		
		public static SdcManualPosition__Ref Empty = new SdcManualPosition__Ref(Guid.Empty);
		
		/// <summary>
		/// Only the suffix after the last colon is compared, so the prefix never affects equality.
		/// </summary>
		public static bool operator == (SdcManualPosition__Ref lhs, SdcManualPosition__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator != (SdcManualPosition__Ref lhs, SdcManualPosition__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
		public bool Equals(SdcManualPosition__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object? obj) { return (obj is SdcManualPosition__Ref other) && Equals(other); }
		public override int GetHashCode() { return GuidString.GetHashCode(); }
	}
}
