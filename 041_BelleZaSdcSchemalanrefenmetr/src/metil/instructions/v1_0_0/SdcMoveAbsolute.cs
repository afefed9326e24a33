namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
	using System;
	using System.Linq;
	using System.ComponentModel;
	using System.Collections.Generic;
	
	using Newtonsoft.Json;
	
	using BelleZa.SdcSchema.lanrefen.generated;
	
	/// <summary>
	/// Direct mapping of SdcMoveAbsolute
	/// Interface: ISdcMoveAbsolute
	/// 
	/// Defines an instruction to move an arm and probe to a specified destination.
	/// 
	/// </summary>
	[JsonObject]
	public class SdcMoveAbsolute : ISdcMoveAbsolute
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:MoveAbsolute-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "MoveAbsolute";
		
		/// <summary>
		/// Converted through the implicit operator, so the AsString text is kept.
		/// </summary>
		[JsonIgnore]
		public Sdc__Ref Ref { get => (Sdc__Ref)MetILInstructionRef; }
		
		[JsonProperty("_id")]
		public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;
		
		[JsonProperty("specifiedJointPositions")]
		public System.Collections.Generic.Dictionary<string, double> SpecifiedJointPositions { get; set; } = new System.Collections.Generic.Dictionary<string, double>();
		
		[JsonProperty("destination")]
		[JsonRequired]
		public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcSparseVector3 Destination { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcSparseVector3();
		
		[JsonProperty("inputMetILTransforms", NullValueHandling = NullValueHandling.Ignore)]
		public System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref> InputMetILTransforms { get; set; } = new System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref>();
		
		[JsonProperty("additionalParameters")]
		public System.Collections.Generic.Dictionary<string, string> AdditionalParameters { get; set; } = new System.Collections.Generic.Dictionary<string, string>();
		
		public SdcMoveAbsolute() {}
		
		/// <summary>
		/// Collections are copied into new instances and Destination is cloned, so the copy can be
		/// edited independently. It keeps the same MetILInstructionRef. Properties not listed here
		/// are reset to their defaults in the copy.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcMoveAbsolute()
			{
				MetILInstructionRef = this.MetILInstructionRef,
				Arm = this.Arm,
				ToolEndIndex = this.ToolEndIndex,
				SpecifiedJointPositions = this.SpecifiedJointPositions.ToDictionary(entry => entry.Key, entry => entry.Value),
				Destination = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcSparseVector3)((ICloneable)this.Destination).Clone(),
				InputMetILTransforms = this.InputMetILTransforms.ToList(),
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
		/// This exposes the static versioned type tag through an instance.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType
		{
			get { return SdcStaticJsonType; }
		}
		
		#endregion Object Type Metadata
	}
}
