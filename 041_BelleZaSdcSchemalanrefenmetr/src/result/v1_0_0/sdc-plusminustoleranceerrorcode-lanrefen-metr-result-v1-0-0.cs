/*
 * Wraps the plus-minus error enum in an object with a single errorCode property, and
 * StringEnumConverter writes the enum as member names such as "Success" rather than numbers. The
 * numeric values are sparse: small codes for setup and nominal-shape checks, and codes from 10000
 * up for distance and request checks.
 */
using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
    [JsonObject]
    public partial interface ISdcPlusMinusToleranceErrorCode : lanrefen.generated.ISdcSerializable, ICloneable {
        /// <summary>
        /// This property has no Required setting, unlike the properties that hold this wrapper, and
        /// the default value of this enum type is 0, which is Success.
        /// </summary>
        [JsonProperty("errorCode")]
        SdcEnum_ErrorCode__SdcPlusMinusToleranceErrorCode ErrorCode { get; set; }
    }

    /// <summary>
    /// The JSON text comes from member names, so renaming a member changes the serialized form,
    /// while the numbers matter only to code that casts.
    /// </summary>
    [JsonConverter(typeof(StringEnumConverter))]
    public enum SdcEnum_ErrorCode__SdcPlusMinusToleranceErrorCode {
        /// <summary>
        /// The only negative value, below Success.
        /// </summary>
        Unhandled =-1,
        Success =0,
        InternalError_SeeErrorString =1,
        NullDataProvider =2,
        FeatureWithoutNominalShape =3,
        InvalidFeatureID =21,
        FeatureIDsMustNotBeZero =79,
        ToleranceIDsMustNotBeZero =81,
        NominalShapeNeedsCenter =114,
        NominalShapeNeedsAxisVector =115,
        NominalShapeNeedsStrictlyPositiveSize =116,
        NominalShapeNeedsStrictlyPositiveAngle =117,
        NominalShapeNeedsNonnegativeLength =118,
        NominalShapeAxisVectorNeedsToBeNormalized =119,
        NominalShapeNeedsSurfaceNormal =120,
        NominalShapeNeedsZHat =121,
        NominalShapeSurfaceNormalNeedsToBeNormalized =122,
        NominalShapeZHatNeedsToBeNormalized =123,
        NominalShapeSurfaceNormalAndZHatNeedToBeOrthogonal =124,
        CylinderNeedsMoreDataThanOneCrossSection =125,
        InsufficientSizeTolerance =126,
        /// <summary>
        /// Values from here on start at 10000, apart from the lower codes above.
        /// </summary>
        DistanceTolerancesRequireTwoFeatures =10000,
        OriginFeatureIndexMustBeZeroOneOrTwo =10001,
        DistanceTolerancesRequireUniqueNominalDistance =10002,
        FailedToGenerateZonePoints =10003,
        ToleranceDirectionIncompatibleWithNominalShape =10004,
        ToleranceDirectionNotNormalized =10005,
        MalformedRequestTransformations =10006,
        FailedToGenerateOriginFeature =10007,
    }
}
