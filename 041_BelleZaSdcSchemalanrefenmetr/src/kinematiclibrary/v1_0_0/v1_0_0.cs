/*
 * Declares JSON contracts for a pose record and its per-joint entries. A pose refers to a tool
 * assembly through an SdcToolAssembly__Ref, picks a tool end by unsigned index, and may list
 * ISdcJointPose items, each pairing a required joint name with a double angle.
 */
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.Diagnostics.CodeAnalysis;

using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

// DO NOT MODIFY
// This code was generated using a tool. Direct changes to this file will be overwritten.

namespace BelleZa.SdcSchema.lanrefen.metr.kinematiclibrary.v1_0_0 {
    #region ISdcJointPose Interface

    [JsonObject]
    public interface ISdcJointPose : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("jointName", Required = Required.Always)]
        string JointName { get; set; }

        [JsonProperty("angle", Required = Required.Always)]
        double Angle { get; set; }
    }

    #endregion ISdcJointPose

    #region ISdcPose Interface

    [JsonObject]
    public interface ISdcPose : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("toolAssembly", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcToolAssembly__Ref ToolAssembly { get; set; }

        [JsonProperty("toolEndIndex", Required = Required.Always)]
        UInt32 ToolEndIndex { get; set; }

        /// <summary>
        /// Optional: the key may be absent on input, and a null value is left out of the output.
        /// </summary>
        [JsonProperty("toolComponentEnd", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcToolComponentEnd ToolComponentEnd { get; set; }

        [JsonProperty("sensorType", Required = Required.Always)]
        string SensorType { get; set; }

        [JsonProperty("shankVector", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 ShankVector { get; set; }

        [JsonProperty("nominalOffset", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 NominalOffset { get; set; }

        /// <summary>
        /// Get-only in this contract, so callers add to or clear the list rather than replacing it.
        /// A null list is omitted on write.
        /// </summary>
        [JsonProperty("jointPoses", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcJointPose> JointPoses { get;  }

        [JsonProperty("calibrated", Required = Required.Always)]
        bool Calibrated { get; set; }
    }

    #endregion ISdcPose
}
