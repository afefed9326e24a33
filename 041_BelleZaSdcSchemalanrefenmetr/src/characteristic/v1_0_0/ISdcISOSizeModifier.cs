using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using Newtonsoft.Json;
using System;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// A single size modifier. Length and the two points are optional and are only meaningful for
    /// some symbols, but nothing here checks that pairing.
    /// </summary>
    [JsonObject]
    public interface ISdcISOSizeModifier
        : ISdcSerializable
    {
        /// <summary>
        /// Not nullable and not Required: a missing symbol falls back to TwoPointSize, the first
        /// member.
        /// </summary>
        [JsonProperty("symbol")]
        public abstract SdcEnum_Symbol__SdcISOSizeModifier Symbol { get; set; }
        /// <summary>
        /// A null length, start point or end point is omitted from the JSON.
        /// </summary>
        [JsonProperty("length", NullValueHandling = NullValueHandling.Ignore)]
        public abstract double? Length { get; set; }
        [JsonProperty("startPoint", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcVector3? StartPoint { get; set; }
        [JsonProperty("endPoint", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcVector3? EndPoint { get; set; }
    }

    /// <summary>
    /// The serialized strings are the C# names, such as "TwoPointSize", not the drawing codes shown
    /// in the comments.
    /// </summary>
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_Symbol__SdcISOSizeModifier
    {
        TwoPointSize,	//	2PT SZ (Two point size)
        SphericalSize,	//	SSZ (Spherical size)
        LeastSquareSize,	//	LSZ (Least squares associated feature of size)
        MaxInscribedSize,	//	MSZ (Maximum inscribed associated feature of size)
        MinCircumscribedSize,	//	MCSZ (Minimum circumscribed associated feature of size)
        MinMaxSize,	//	MMSZ (Minimum-maximum associated feature of size)
        CircumferenceDiameter,	//	CRDF (Circumference diameter)
        AreaDiameter,	//	ARDF (Area diameter)
        VolumeDiameter,	//	VLDF (Volume diameter)
        MaximumSize,	//	MAX (Maximum)
        MinimumSize,	//	MIN (Minimum)
        AverageSize,	//	AVG (Average or mean size)
        MedianSize,	//	MED (Median size)
        MidRangeSize,	//	MIDR(Mid-range size)
        RangeOfSize,	//	RNG (Range of size)
        StandardDeviationSize,	//	SDEV (Standard deviation of size
        AnyCrossSection,	//	ACS (Any cross-section)
        /// <summary>
        /// The member serializes as "SpecificCrossSection", and this schema has no field for the
        /// index x.
        /// </summary>
        SpecificCrossSection,	//	SCSx (Specific-cross-section at location x) - NOTE: X is replaced with an integer in the format.. EX: "SCS1", "SCS2"
        Length,	//	Length
        EnvelopeRequirement,	//	(SM) (Envelope requirement)
        CommonTolerance,	//	CT PM (Common tolerance)
        FreeStateCondition,	//	F (Free state condition)
    }
}
