/*
 * Holds the outcome of an ASME tolerance request: an overall in-tolerance flag, lists of
 * geometric, composite, size and statistical results, and the error details (code, text, tolerance
 * list and three optional error tuples). Newtonsoft.Json reads and writes it under the property
 * names in the attributes, and SdcJsonType gives the fixed type tag. Clone makes a copy whose
 * lists are new but hold the same element objects, while the error code and any set error tuples
 * are cloned themselves.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;
#pragma warning disable // Disable all warnings

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    /// <summary>
    /// A new instance starts with every list empty and a fresh error code, so only the three error
    /// tuples are null until set.
    /// </summary>
    [Newtonsoft.Json.JsonObject()]
    public class SdcASMEToleranceRequestResult : ISdcASMEToleranceRequestResult, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable
    {
        [Newtonsoft.Json.JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.metr.result:ASMEToleranceRequestResult-1.0.0";
        [Newtonsoft.Json.JsonIgnore()]
        public const string SdcBareTypeName = "ASMEToleranceRequestResult";

        public SdcASMEToleranceRequestResult()
        {
        }

        /// <summary>
        /// ToList gives each list on the copy its own storage, so adding or removing items there
        /// leaves this object alone, but edits to a shared element show in both. None of the lists
        /// may be null here, since ToList throws on null.
        /// </summary>
        public virtual object Clone()
        {
            // ErrorCode is cloned with no null check, so it must be non-null and implement
            // ICloneable; each error tuple is cloned only when set and stays null otherwise.
            return new SdcASMEToleranceRequestResult
            {
                FeaturesAreInTolerance = FeaturesAreInTolerance,
                GeometricToleranceResults = GeometricToleranceResults.ToList(),
                CompositeGeometricToleranceResults = CompositeGeometricToleranceResults.ToList(),
                SizeToleranceResults = SizeToleranceResults.ToList(),
                StatisticalResults = StatisticalResults.ToList(),
                ErrorCode = (ISdcASMEGdtErrorCode)((System.ICloneable)this.ErrorCode).Clone(),
                ErrorString = ErrorString,
                ErrorGeometricTolerances = ErrorGeometricTolerances.ToList(),
                ErrorDatum = this.ErrorDatum != null ? (ISdcResultTuple)((System.ICloneable)this.ErrorDatum).Clone() : null,
                ErrorSizeTolerance = this.ErrorSizeTolerance != null ? (ISdcResultTuple)((System.ICloneable)this.ErrorSizeTolerance).Clone() : null,
                ErrorFeature = this.ErrorFeature != null ? (ISdcResultTuple)((System.ICloneable)this.ErrorFeature).Clone() : null,
            };
        }

        /// <summary>
        /// Required: JSON without featuresAreInTolerance fails to deserialize instead of reading as
        /// false.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("featuresAreInTolerance")]
        [Newtonsoft.Json.JsonRequired()]
        public bool FeaturesAreInTolerance { get; set; }

        /// <summary>
        /// A null list is left out when writing, and a JSON null is skipped on reading, which keeps
        /// the initial empty list.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("geometricToleranceResults", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.List<ISdcASMEGeometricToleranceResult> GeometricToleranceResults { get; set; } = new System.Collections.Generic.List<ISdcASMEGeometricToleranceResult>();

        [Newtonsoft.Json.JsonProperty("compositeGeometricToleranceResults", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.List<ISdcASMECompositeGeometricToleranceResult> CompositeGeometricToleranceResults { get; set; } = new System.Collections.Generic.List<ISdcASMECompositeGeometricToleranceResult>();

        [Newtonsoft.Json.JsonProperty("sizeToleranceResults", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.List<ISdcASMESizeToleranceResult> SizeToleranceResults { get; set; } = new System.Collections.Generic.List<ISdcASMESizeToleranceResult>();

        [Newtonsoft.Json.JsonProperty("statisticalResults", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.List<ISdcStatisticalToleranceResults> StatisticalResults { get; set; } = new System.Collections.Generic.List<ISdcStatisticalToleranceResults>();

        /// <summary>
        /// Required means the JSON must contain a non-null errorCode; the initial instance gives
        /// code-built objects a value to write and to clone.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("errorCode")]
        [Newtonsoft.Json.JsonRequired()]
        public ISdcASMEGdtErrorCode ErrorCode { get; set; } = new SdcASMEGdtErrorCode();

        /// <summary>
        /// Starts empty rather than null, so a result built in code meets the required non-null
        /// rule when written.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("errorString")]
        [Newtonsoft.Json.JsonRequired()]
        public string ErrorString { get; set; } = "";

        [Newtonsoft.Json.JsonProperty("errorGeometricTolerances", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.List<ISdcResultTuple> ErrorGeometricTolerances { get; set; } = new System.Collections.Generic.List<ISdcResultTuple>();

        /// <summary>
        /// These tuples start null and are written only once set.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("errorDatum", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public ISdcResultTuple ErrorDatum { get; set; } = default!;

        [Newtonsoft.Json.JsonProperty("errorSizeTolerance", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public ISdcResultTuple ErrorSizeTolerance { get; set; } = default!;

        [Newtonsoft.Json.JsonProperty("errorFeature", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public ISdcResultTuple ErrorFeature { get; set; } = default!;

        /// <summary>
        /// Ignored by JSON, so the tag is not written as an ordinary property.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore()]
        public string SdcJsonType 
        {
            get { return SdcStaticJsonType; }
        }
    }
}
