using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// Top-level results document for one execution. The four references and the execution id are
  /// required, so a document cannot be read back without them. Each result and error list is
  /// get-only and omitted from the JSON when null, so an absent key and an empty list must be
  /// treated alike. The "new" reference property hides the IRefable member under the "_id" key, and
  /// both must stay consistent.
  /// </summary>
  [JsonObject]
  public interface ISdcAnalysisResultsDocument : ISdcSerializable, IRefable, ICloneable
  {
    /// <summary>
    /// Inherited from base and overridden
    /// </summary>
    [JsonProperty( "_id" )]
    new public SdcAnalysisResultsDocument__Ref AnalysisResultsDocumentRef { get; set; }

    /// <summary>
    /// The execution id from MACH 1
    /// </summary>
    [JsonProperty( "executionId" )]
    [JsonRequired]
    public string ExecutionId { get; set; }

    /// <summary>
    /// The analysis results must refer to analysis result document.
    /// </summary>
    [JsonProperty( "analysisDocument" )]
    [JsonRequired]
    public SdcAnalysisDocument__Ref AnalysisDocument { get; set; }

    /// <summary>
    /// The analysis results must refer to machine assembly.
    /// </summary>
    [JsonProperty( "machineAssembly" )]
    [JsonRequired]
    public SdcMachineAssembly__Ref MachineAssembly { get; set; }

    /// <summary>
    /// The analysis results must refer to IL routine.
    /// </summary>
    [JsonProperty( "metILRoutine" )]
    [JsonRequired]
    public SdcMetILRoutine__Ref MetILRoutine { get; set; }

    /// <summary>
    /// The resulting ASME geometric tolerance results.
    /// </summary>
    [JsonProperty( "asmeGeometricToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcASMEGeometricToleranceResult> AsmeGeometricToleranceResults { get; }

    /// <summary>
    /// The resulting ASME size tolerances results.
    /// </summary>
    [JsonProperty( "asmeSizeToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcASMESizeToleranceResult> AsmeSizeToleranceResults { get; }

    /// <summary>
    /// The resulting ISO geometric tolerances results.
    /// </summary>
    [JsonProperty( "isoGeometricToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcISOGeometricToleranceResult> IsoGeometricToleranceResults { get; }

    /// <summary>
    /// The resulting ISO size tolerances results.
    /// </summary>
    [JsonProperty( "isoSizeToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcISOSizeToleranceResult> IsoSizeToleranceResults { get; }

    /// <summary>
    /// The resulting plus-minus distance tolerance results.
    /// </summary>
    [JsonProperty( "plusMinusDistanceToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcPlusMinusDistanceToleranceResult> PlusMinusDistanceToleranceResults { get; }

    /// <summary>
    /// The resulting plus-minus angle tolerance results.
    /// </summary>
    [JsonProperty( "plusMinusAngleToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcPlusMinusAngleToleranceResult> PlusMinusAngleToleranceResults { get; }

    /// <summary>
    /// The resulting statistical tolerances results.
    /// </summary>
    [JsonProperty( "statisticalToleranceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcStatisticalToleranceResults> StatisticalToleranceResults { get; }

    /// <summary>
    /// The resulting ASME tolerance/dimension request errors.
    /// </summary>
    [JsonProperty( "asmeRequestErrors", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcASMERequestError> AsmeRequestErrors { get; }

    /// <summary>
    /// The resulting ISO tolerance/dimension request errors.
    /// </summary>
    [JsonProperty( "isoRequestErrors", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcISORequestError> IsoRequestErrors { get; }

    /// <summary>
    /// The resulting plus/minus tolerance/dimension request errors.
    /// </summary>
    [JsonProperty( "plusMinusRequestErrors", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcPlusMinusRequestError> PlusMinusRequestErrors { get; }

  }

}
