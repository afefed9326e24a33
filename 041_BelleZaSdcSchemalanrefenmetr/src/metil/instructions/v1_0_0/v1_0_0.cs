/*
 * Declares JSON contracts for instruction records that all extend ISdcMetILInstruction as well as
 * ISdcSerializable, IRefable and ICloneable. Transforms are linked by SdcMetILTransform__Ref
 * values. The calculate instruction takes a list of them as inputs and requires one as output, and
 * the change-fixture instruction also requires an output ref. Tool and fixture assemblies are
 * likewise referenced through ref types. The manual measure-point and manual position instructions
 * share their arm, tool end index, prompt, joint position, bucket and index keys, and the
 * measure-point form adds a required nominal surface point.
 */
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.Diagnostics.CodeAnalysis;

using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

// DO NOT MODIFY
// This code was generated using a tool. Direct changes to this file will be overwritten.

namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0 {
    #region ISdcCalculate Interface

    /// <summary>
    /// Calculate instruction in which script and outputMetILTransform are the only required keys.
    /// The three lists are optional and get-only, and inverseNominal is an optional ISdcMatrix4
    /// that is omitted when null.
    /// </summary>
    [JsonObject]
    public interface ISdcCalculate : ISdcMetILInstruction, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {

        [JsonProperty("bucketIds", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        List<string> BucketIds { get;  }

        [JsonProperty("features", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        List<string> Features { get;  }

        [JsonProperty("inputMetILTransforms", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        List<BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref> InputMetILTransforms { get;  }

        /// <summary>
        /// Required.Always only rejects a missing key or null, so an empty string is accepted.
        /// </summary>
        [JsonProperty("script", Required = Required.Always)]
        string Script { get; set; }

        /// <summary>
        /// Uses the same ref type as the entries of InputMetILTransforms.
        /// </summary>
        [JsonProperty("outputMetILTransform", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref OutputMetILTransform { get; set; }

        [JsonProperty("inverseNominal", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4 InverseNominal { get; set; }
    }

    #endregion ISdcCalculate

    #region ISdcChangeFixture Interface

    [JsonObject]
    public interface ISdcChangeFixture : ISdcMetILInstruction, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {

        /// <summary>
        /// Arm is a nullable byte here, so a value above 255 fails conversion when read. The other
        /// instructions in this file declare arm as uint?, which accepts up to 4294967295. A null
        /// arm is omitted on write.
        /// </summary>
        [JsonProperty("arm", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        byte? Arm { get; set; }

        [JsonProperty("fixtureAssembly", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFixtureAssembly__Ref FixtureAssembly { get; set; }

        [JsonProperty("outputMetILTransform", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref OutputMetILTransform { get; set; }
    }

    #endregion ISdcChangeFixture

    #region ISdcChangeTool Interface

    /// <summary>
    /// Change-tool instruction that requires only a tool assembly reference beyond the base
    /// contracts; the arm is optional.
    /// </summary>
    [JsonObject]
    public interface ISdcChangeTool : ISdcMetILInstruction, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {

        [JsonProperty("arm", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        uint? Arm { get; set; }

        [JsonProperty("toolAssembly", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcToolAssembly__Ref ToolAssembly { get; set; }
    }

    #endregion ISdcChangeTool

    #region ISdcGenericCommand Interface

    [JsonObject]
    public interface ISdcGenericCommand : ISdcMetILInstruction, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {

        /// <summary>
        /// Only member beyond the base contracts. It is required, so a missing key or null fails
        /// while an empty string passes.
        /// </summary>
        [JsonProperty("firILName", Required = Required.Always)]
        string FirILName { get; set; }
    }

    #endregion ISdcGenericCommand

    #region ISdcManualMeasurePoint Interface

    /// <summary>
    /// Manual measure-point instruction. It requires a tool end index, prompt, bucket, index in
    /// bucket and nominal surface point, while arm, joint positions and useNominalCalibration may
    /// be absent.
    /// </summary>
    [JsonObject]
    public interface ISdcManualMeasurePoint : ISdcMetILInstruction, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {

        [JsonProperty("arm", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        uint? Arm { get; set; }

        [JsonProperty("toolEndIndex", Required = Required.Always)]
        UInt32 ToolEndIndex { get; set; }

        [JsonProperty("prompt", Required = Required.Always)]
        ISdcPrompt Prompt { get; set; }

        /// <summary>
        /// Maps string keys to doubles, whereas sample points in the measurement contract use
        /// floats. It has no Required or null handling, so the key may be absent.
        /// </summary>
        [JsonProperty("specifiedJointPositions")]
        Dictionary<string, double> SpecifiedJointPositions { get; set; }

        [JsonProperty("bucket", Required = Required.Always)]
        string Bucket { get; set; }

        /// <summary>
        /// UInt32, so negative JSON numbers or values above 4294967295 fail conversion.
        /// </summary>
        [JsonProperty("indexInBucket", Required = Required.Always)]
        UInt32 IndexInBucket { get; set; }

        [JsonProperty("nominalSurfacePoint", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.ISdcSurfacePoint NominalSurfacePoint { get; set; }

        /// <summary>
        /// Three states: absent or null, true, or false. A null value is omitted when writing.
        /// </summary>
        [JsonProperty("useNominalCalibration", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        bool? UseNominalCalibration { get; set; }
    }

    #endregion ISdcManualMeasurePoint

    #region ISdcManualPosition Interface

    /// <summary>
    /// Same keys and requirements as ISdcManualMeasurePoint, except that there is no
    /// nominalSurfacePoint.
    /// </summary>
    [JsonObject]
    public interface ISdcManualPosition : ISdcMetILInstruction, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {

        [JsonProperty("arm", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        uint? Arm { get; set; }

        [JsonProperty("toolEndIndex", Required = Required.Always)]
        UInt32 ToolEndIndex { get; set; }

        [JsonProperty("prompt", Required = Required.Always)]
        ISdcPrompt Prompt { get; set; }

        /// <summary>
        /// Same double-valued joint map as the measure-point instruction. It sets no null handling,
        /// so null output depends on serializer settings.
        /// </summary>
        [JsonProperty("specifiedJointPositions")]
        Dictionary<string, double> SpecifiedJointPositions { get; set; }

        [JsonProperty("bucket", Required = Required.Always)]
        string Bucket { get; set; }

        [JsonProperty("indexInBucket", Required = Required.Always)]
        UInt32 IndexInBucket { get; set; }

        [JsonProperty("useNominalCalibration", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        bool? UseNominalCalibration { get; set; }
    }

    #endregion ISdcManualPosition
}
