using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
	/// <summary>
	///     The geometric fitlering typedef.
	///     Note: MMC and LMC require size tolerances
	///     Note: The sdai::ENUMERATION type needs to be serialized as an STRING type in JSON
	/// </summary>
    [JsonConverter(typeof(StringEnumConverter))]
    public enum SdcEnum_MathType__SdcMathType {
        /// <summary>
        /// Default lets the service choose the fit, so it is not the same as any named method.
        /// </summary>
        Default =0,
		LeastSquares =1,
		/// <summary>
		/// MinMax and ConstrainedL2 have point-count limits, see error codes 91 and 92.
		/// </summary>
		MinMax =2,
		ConstrainedL2 =3,
    }
}
