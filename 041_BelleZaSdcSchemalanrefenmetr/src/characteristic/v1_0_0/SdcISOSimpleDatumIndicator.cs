/*
 * Holds a simple ISO datum indicator as a Newtonsoft JSON object: a datum id with material,
 * section, situation-feature, orientation and distance parts and a flag. Required.Always members
 * must be present and non-null when read, and the nullable members are left out of the JSON when
 * null. Clone returns a copy whose object members are cloned through ICloneable rather than
 * shared.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0 {

[JsonObject]
public class SdcISOSimpleDatumIndicator : ISdcISOSimpleDatumIndicator
{
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOSimpleDatumIndicator-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ISOSimpleDatumIndicator";

    public SdcISOSimpleDatumIndicator() {
    }

    /// <summary>
    /// Value members are copied directly. Each object member is cast to ICloneable and cloned, so
    /// each must implement it. MaterialModifier is cloned whenever Clone runs and must be non-null
    /// at that point. The four optional members stay null in the copy when they are null here.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcISOSimpleDatumIndicator {
            DatumId = this.DatumId,
            MaterialModifier = (ISdcISODatumMaterialModifier)((System.ICloneable)this.MaterialModifier).Clone(),
            ProjectedDistance = this.ProjectedDistance,
            SectionModifier = this.SectionModifier != null ? (ISdcISOSectionModifier)((System.ICloneable)this.SectionModifier).Clone() : default,
            DatumSituationFeature = this.DatumSituationFeature != null ? (ISdcISODatumSituationFeature)((System.ICloneable)this.DatumSituationFeature).Clone() : default,
            OrientationConstraint = this.OrientationConstraint != null ? (ISdcISOOrientationConstraint)((System.ICloneable)this.OrientationConstraint).Clone() : default,
            DistanceConstraint = this.DistanceConstraint != null ? (ISdcISODistanceConstraint)((System.ICloneable)this.DistanceConstraint).Clone() : default,
            CfModifier = this.CfModifier
        };
    }


    [JsonProperty("datumId", Required = Required.Always)]
    public ulong DatumId { get; set; }


    /// <summary>
    /// Starts as a new SdcISODatumMaterialModifier, so a fresh instance can be cloned or written
    /// before anything is assigned.
    /// </summary>
    [JsonProperty("materialModifier", Required = Required.Always)]
    public ISdcISODatumMaterialModifier MaterialModifier { get; set; } = new SdcISODatumMaterialModifier();


    [JsonProperty("projectedDistance", NullValueHandling = NullValueHandling.Ignore)]
    public double? ProjectedDistance { get; set; }


    [JsonProperty("sectionModifier", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcISOSectionModifier? SectionModifier { get; set; }


    [JsonProperty("datumSituationFeature", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcISODatumSituationFeature? DatumSituationFeature { get; set; }


    [JsonProperty("orientationConstraint", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcISOOrientationConstraint? OrientationConstraint { get; set; }


    [JsonProperty("distanceConstraint", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcISODistanceConstraint? DistanceConstraint { get; set; }


    [JsonProperty("cfModifier", Required = Required.Always)]
    public bool CfModifier { get; set; }

    /// <summary>
    /// Instance form of SdcStaticJsonType. JsonIgnore keeps the tag itself out of the JSON property
    /// list.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;

}

}
