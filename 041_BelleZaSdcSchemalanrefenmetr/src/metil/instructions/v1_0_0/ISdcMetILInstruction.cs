using System;
using System.Collections.Generic;
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_2;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_3;


namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{

	/// <summary>
	/// Base contract shared by every instruction type; anything added here appears on every
	/// serialized instruction.
	/// </summary>
	[JsonObject]
	public interface ISdcMetILInstruction : ISdcSerializable, IRefable
	{
		#region Properties

		/// <summary>
		/// Written under the key "_id". Unlike most fields it has no null handling, so a null
		/// reference is still emitted as an explicit null.
		/// </summary>
		[JsonProperty("_id")]
		SdcMetILInstruction__Ref MetILInstructionRef { get; set; }

		/// <summary>
		/// An optional field for displaying instructions in an environment that has more information.
		/// For example, one use case of this field is when executing a routine that
		/// has many scan points instructions, the measured bucket strings on the instructions
		/// could be of the form: scan/Bucket0, scan/Bucket1, scan/BucketNM.  The end user may
		/// not be able to tell which physical feature on the part these are scanning.  Using the
		/// display name field, you could set the name to:  scanning the hole on the left, or
		/// scan planar surface at the front, etc.  This would make it easier for the end user
		/// to see what exactly the operator is doing.
		/// </summary>
		[JsonProperty("displayName",NullValueHandling=NullValueHandling.Ignore)]
		String DisplayName { get; set; }

		/// <summary>
		/// Additional parameters of key value pairs.
		/// This is for things that are missing from the original
		/// specification... so we can add stuff without breaking
		/// schemas!
		/// </summary>
		[JsonProperty("additionalParameters")]
		Dictionary<string, string> AdditionalParameters { get; set; }
		
		/// <summary>
		/// An optional field to estimate the execution time of the instruction in milliseconds.
		/// This is used to measure the savings from the scanning optimization service, and
		/// also can be used to estimate routine completion times.
		/// </summary>
		[JsonProperty("estimatedExecutionTimeMilliseconds",NullValueHandling=NullValueHandling.Ignore)]
		int? EstimatedExecutionTimeMilliseconds { get; set; }

		#endregion Properties
	}
}
