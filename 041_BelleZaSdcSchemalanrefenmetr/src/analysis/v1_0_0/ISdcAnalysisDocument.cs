/*
 * Declares the JSON contract of an analysis document. It ties one machine assembly reference and
 * one routine reference to PMI shape data and to the datums, tolerances and operations defined
 * against it. Properties marked JsonRequired must be present and non-null when Newtonsoft.Json
 * deserializes, or it throws. List properties marked NullValueHandling.Ignore are left out of the
 * output when null.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

using BelleZa.SdcSchema.lanrefen.global.v1_0_0;
using SdcMachineAssembly__Ref = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref;

using BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
using SdcMetILRoutine__Ref = BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILRoutine__Ref;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public interface ISdcAnalysisDocument : ISdcSerializable, IRefable
    {
        /// <summary>
        /// Redeclared with new to hide an inherited member of the same name, so the document's own
        /// reference is written under the _id key.
        /// </summary>
        [JsonProperty("_id")]
        new SdcAnalysisDocument__Ref AnalysisDocumentRef { get; set; }

        [JsonProperty("machineAssembly")]
        [JsonRequired]
        SdcMachineAssembly__Ref MachineAssembly { get; set; }

        [JsonProperty("metILRoutine")]
        [JsonRequired]
        SdcMetILRoutine__Ref MetILRoutine { get; set; }

        /// <summary>
        /// Has no null handling, so the enum is always written, including its default when never
        /// set.
        /// </summary>
        [JsonProperty("standardType")]
        SdcEnum_StandardType__SdcAnalysisDocument StandardType { get; set; }

        [JsonProperty("datums", NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcBaseDatum> Datums { get; }

        [JsonProperty("tolerances", NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcBaseTolerance> Tolerances { get; }


        [JsonProperty("plusMinusDistanceTolerances", NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcPlusMinusDistanceTolerance> PlusMinusDistanceTolerances { get; }

        [JsonProperty("plusMinusAngleTolerances", NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcPlusMinusAngleTolerance> PlusMinusAngleTolerances { get; }

        [JsonProperty("pmiShapeData")]
        [JsonRequired]
        ISdcPmiShapeData PmiShapeData { get; set; }

        [JsonProperty("operations", NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcBaseOperation> Operations { get; }

        [JsonProperty("additionalData")]
        Dictionary<string, string> AdditionalData { get; set; }
    }
}
