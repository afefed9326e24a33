/*
 * Holds one MathType value as a JSON object under the key mathType, with a fixed type tag that
 * SdcJsonType reports but the JSON leaves out.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	using System;
	using global::Newtonsoft.Json;
	using BelleZa.SdcSchema.lanrefen.generated;

    [JsonObject]
	public class SdcMathType : ISdcMathType, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:MathType-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "MathType";

		public SdcMathType()
		{
		}

		/// <summary>
		/// Assigns the same MathType to a new instance and copies nothing deeper.
		/// </summary>
		public virtual object Clone()
		{
			var clone = new SdcMathType
			{
				                MathType = this.MathType,
			};
            return clone;
		}
		[JsonProperty("mathType")]
		public SdcEnum_MathType__SdcMathType MathType { get; set; }

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}
}
