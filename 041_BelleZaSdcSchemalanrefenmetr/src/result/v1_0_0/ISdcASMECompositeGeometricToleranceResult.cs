/*
 * Groups the results of several geometric tolerances under one required composite tolerance id.
 */
using System;
using System.Collections.Generic;
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;


namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	[JsonObject]
	public interface ISdcASMECompositeGeometricToleranceResult : ISdcSerializable
	{
		#region Properties

		/// <summary>
		/// Get-only, so Json.NET can only add to a list the object already holds; it is left out of
		/// output when null.
		/// </summary>
		[JsonProperty("geometricToleranceResults",NullValueHandling=NullValueHandling.Ignore)]
		List<ISdcASMEGeometricToleranceResult> GeometricToleranceResults { get; }

		/// rdl.target: feature , rdl.targetName: tolerance
		[JsonRequired]
		[JsonProperty("toleranceId")]
		UInt64 ToleranceId { get; set; }

		#endregion Properties
	}
}
