using System;
using System.Collections.Generic;
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;


namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	/// <summary>
	/// A way of returning a single error or collection of errors.
	/// </summary>
	[JsonObject]
	public interface ISdcASMERequestError : ISdcSerializable
	{
		#region Properties

		/// <summary>
		/// This error code refers to a master erorr code related to all over errors which
		/// are not {@link #GEOMETRIC_TOLERANCE_ERRORS}, {@link #DATUM_ERROR}, {@link #SIZE_TOLERANCE_ERRORS},
		/// or {@link #FEATURE_ERROR}.
		/// </summary>
		[JsonRequired]
		[JsonProperty("errorCode")]
		ISdcASMEGdtErrorCode ErrorCode { get; set; }

		/// <summary>
		/// Optional text, omitted when null.
		/// </summary>
		[JsonProperty("errorString",NullValueHandling=NullValueHandling.Ignore)]
		String ErrorString { get; set; }

		/// <summary>
		/// Getter only and may hold null elements; a null list is omitted from the output.
		/// </summary>
		[JsonProperty("geometricToleranceErrors",NullValueHandling=NullValueHandling.Ignore)]
		List<ISdcResultTuple?> GeometricToleranceErrors { get; }

		/// <summary>
		/// Omitted when null.
		/// </summary>
		[JsonProperty("datumError",NullValueHandling=NullValueHandling.Ignore)]
		ISdcResultTuple DatumError { get; set; }

		/// <summary>
		/// Omitted when null.
		/// </summary>
		[JsonProperty("sizeToleranceError",NullValueHandling=NullValueHandling.Ignore)]
		ISdcResultTuple SizeToleranceError { get; set; }

		/// <summary>
		/// Omitted when null.
		/// </summary>
		[JsonProperty("featureError",NullValueHandling=NullValueHandling.Ignore)]
		ISdcResultTuple FeatureError { get; set; }

		#endregion Properties
	}
}
