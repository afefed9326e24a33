/*
 * Declares JSON contracts for a measurement record and the points it holds. A measurement has a
 * reference "_id" through IRefable, a required execution id string, a bucket string and an
 * unsigned index, and a required ISdcToolEndPath. It also has optional get-only lists of nominal
 * points and sample points. Both point kinds require a point vector and may carry a normal.
 * Samples add an optional deflection, joint positions, a tag and a quality.
 */
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.Diagnostics.CodeAnalysis;

using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

// DO NOT MODIFY
// This code was generated using a tool. Direct changes to this file will be overwritten.

namespace BelleZa.SdcSchema.lanrefen.metr.meas.v1_0_0 {
    #region ISdcMeasurement Interface

    [JsonObject]
    public interface ISdcMeasurement : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, BelleZa.SdcSchema.lanrefen.generated.IRefable, System.ICloneable {

        /// <summary>
        /// Has no Required setting, so "_id" may be missing on input. A null reference is written
        /// as null unless the serializer is configured to skip nulls.
        /// </summary>
        [JsonProperty("_id")]
        SdcMeasurement__Ref MeasurementRef { get; set; }

        [JsonProperty("executionId", Required = Required.Always)]
        string ExecutionId { get; set; }

        [JsonProperty("bucket", Required = Required.Always)]
        string Bucket { get; set; }

        [JsonProperty("index", Required = Required.Always)]
        UInt32 Index { get; set; }

        [JsonProperty("toolEndPath", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcToolEndPath ToolEndPath { get; set; }

        /// <summary>
        /// Get-only in this contract. With NullValueHandling.Ignore, a null list is dropped on
        /// write and an absent key is accepted on read.
        /// </summary>
        [JsonProperty("nominals", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcNominalPoint> Nominals { get;  }

        [JsonProperty("samples", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcSamplePoint> Samples { get;  }
    }

    #endregion ISdcMeasurement

    #region ISdcNominalPoint Interface

    [JsonObject]
    public interface ISdcNominalPoint : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("point", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Point { get; set; }

        [JsonProperty("normal", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    }

    #endregion ISdcNominalPoint

    #region ISdcSamplePoint Interface

    [JsonObject]
    public interface ISdcSamplePoint : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("point", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Point { get; set; }

        [JsonProperty("deflection", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Deflection { get; set; }

        [JsonProperty("normal", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }

        /// <summary>
        /// JSON object mapping string keys to float values. It sets no Required or null handling,
        /// unlike the neighbouring optional members, so whether null is written depends on
        /// serializer settings.
        /// </summary>
        [JsonProperty("jointPositions")]
        Dictionary<string, float> JointPositions { get; set; }

        /// <summary>
        /// Nullable UInt16 that accepts 0 through 65535. Numbers outside that range fail
        /// conversion, and an absent or null value leaves Tag null.
        /// </summary>
        [JsonProperty("tag", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        UInt16? Tag { get; set; }

        [JsonProperty("quality", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        float? Quality { get; set; }
    }

    #endregion ISdcSamplePoint
}
