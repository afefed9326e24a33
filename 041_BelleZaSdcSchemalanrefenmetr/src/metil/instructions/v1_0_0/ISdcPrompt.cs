/*
 * Defines a routine instruction that carries a text message, optionally with media, and inherits
 * the common instruction fields such as the _id reference and display name.
 */
using System;
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.art.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_2;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_3;


namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
	[JsonObject]
	public interface ISdcPrompt : ISdcMetILInstruction
	{
		#region Properties

		/// <summary>
		/// Required, so Json.NET deserialization fails on input that lacks it.
		/// </summary>
		[JsonRequired]
		[JsonProperty("message")]
		String Message { get; set; }

		[JsonProperty("media",NullValueHandling=NullValueHandling.Ignore)]
		ISdcMediaObject Media { get; set; }

		#endregion Properties
	}
}
