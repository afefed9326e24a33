/*
 * Groups the per-feature datum results under one required datum id; geometric tolerance results
 * hold a list of these.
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
	public interface ISdcASMEDatumResult : ISdcSerializable
	{
		#region Properties

		/// <summary>
		/// Get-only list, omitted from output when null.
		/// </summary>
		[JsonProperty("datumFeatureResults",NullValueHandling=NullValueHandling.Ignore)]
		List<ISdcASMEDatumFeatureResult> DatumFeatureResults { get; }

		/// rdl.target: datum , rdl.targetName: datumFeature
		[JsonRequired]
		[JsonProperty("datumId")]
		UInt64 DatumId { get; set; }

		#endregion Properties
	}
}
