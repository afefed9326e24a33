using System;
using System.Collections.Generic;
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Newtonsoft.Json.Converters;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_2;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_3;
using BelleZa.SdcSchema.lanrefen.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0
{
	/// <summary>
	/// Defines one entry of a routine's trace log: a required timestamp, optional message, source
	/// and inner message texts, a level and free string data.
	/// </summary>
	[JsonObject]
	public interface ISdcMetILTrace : ISdcSerializable
	{
		#region Properties

		/// <summary>
		/// Required, so deserializing input without a timestamp throws.
		/// </summary>
		[JsonRequired]
		[JsonProperty("timestamp")]
		ISdcDateTime Timestamp { get; set; }

		[JsonProperty("message",NullValueHandling=NullValueHandling.Ignore)]
		String Message { get; set; }

		[JsonProperty("source",NullValueHandling=NullValueHandling.Ignore)]
		String Source { get; set; }

		[JsonProperty("innerMessage",NullValueHandling=NullValueHandling.Ignore)]
		String InnerMessage { get; set; }

		/// <summary>
		/// Neither nullable nor required, so when absent it keeps whatever value the object already
		/// had; the enum's zero is Error.
		/// </summary>
		[JsonProperty("traceLevel")]
		SdcEnum_TraceLevel__SdcMetILTrace TraceLevel { get; set; }

		[JsonProperty("data")]
		Dictionary<string, string> Data { get; set; }

		#endregion Properties
	}

	/// <summary>
	/// StringEnumConverter writes the member name, for example Warning rather than 2, so renaming a
	/// member changes the JSON text.
	/// </summary>
	[JsonConverter(typeof(StringEnumConverter))]
	public enum SdcEnum_TraceLevel__SdcMetILTrace
	{
		Error = 0, 
		Info = 1, 
		Warning = 2, 
		Success = 3, 
	}

}
