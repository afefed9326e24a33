/*
 * Declares JSON contracts for thirteen shape records, grouped by base interface. ISdcBox,
 * ISdcCone, ISdcConicalCylinder, ISdcCylinder, ISdcPlane and ISdcPolygon3 extend ISdcSurface.
 * ISdcCircle, ISdcEllipse, ISdcLine and ISdcPoint extend ISdcCurve. ISdcNotch, ISdcPolygon and
 * ISdcSlot extend ISdcGeometry. Positions and directions are ISdcVector3 values and sizes are
 * doubles, while ISdcBox alone uses an ISdcRange3 and an ISdcMatrix4. Most records follow one
 * pattern: required position, normal and size keys, then optional "internal" and "angleVector"
 * keys that are dropped from the output when null.
 */
namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0;

using System = global::System;

[Newtonsoft.Json.JsonObject]
public interface ISdcBox : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcSurface
{
    /// <summary>
    /// Range is required, so reading a box with no "range" key, or with "range": null, throws.
    /// </summary>
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("range")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcRange3 Range { get; set; }
    
    /// <summary>
    /// Transform may be absent. A null transform is not written, so the output then carries "range"
    /// but no "transform" key.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("transform", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4 Transform { get; set; }
}

[Newtonsoft.Json.JsonObject]
public interface ISdcCircle : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcCurve
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("center")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }
    
    /// <summary>
    /// Normal is required here as in every other record in this file, so no shape can be read
    /// without a "normal" key.
    /// </summary>
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    
    /// <summary>
    /// Double cannot hold null and the key is required. A circle read without "diameter" therefore
    /// fails instead of quietly defaulting to 0.0.
    /// </summary>
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("diameter")]
    double Diameter { get; set; }
    
    /// <summary>
    /// StartAngle and endAngle are both required, but nothing here checks their range or order. Any
    /// pair of doubles, including a negative or reversed pair, passes deserialization.
    /// </summary>
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("startAngle")]
    double StartAngle { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("endAngle")]
    double EndAngle { get; set; }
    
    /// <summary>
    /// With Ignore, a null Internal omits the key, while false is written as "internal": false. The
    /// output therefore keeps unset apart from false.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("internal", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Nullable<bool> Internal { get; set; }
    
    /// <summary>
    /// AngleVector is the only optional vector. When it is null, the "angleVector" key is left out.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("angleVector", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }
}

[Newtonsoft.Json.JsonObject]
public interface ISdcCone : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcSurface
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("start")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Start { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("diameter")]
    double Diameter { get; set; }
    
    /// <summary>
    /// Length is a separate required double alongside diameter, and nothing here ties the two
    /// together.
    /// </summary>
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("length")]
    double Length { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("startAngle")]
    double StartAngle { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("endAngle")]
    double EndAngle { get; set; }
    
    [Newtonsoft.Json.JsonProperty("internal", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Nullable<bool> Internal { get; set; }
    
    [Newtonsoft.Json.JsonProperty("angleVector", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }
}

/// <summary>
/// Differs from ISdcCylinder only by carrying startDiameter and endDiameter instead of one
/// diameter. Nothing here requires the two to differ, so 10 and 10 are accepted as given.
/// </summary>
[Newtonsoft.Json.JsonObject]
public interface ISdcConicalCylinder : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcSurface
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("start")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Start { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("startDiameter")]
    double StartDiameter { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("endDiameter")]
    double EndDiameter { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("length")]
    double Length { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("startAngle")]
    double StartAngle { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("endAngle")]
    double EndAngle { get; set; }
    
    [Newtonsoft.Json.JsonProperty("internal", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Nullable<bool> Internal { get; set; }
    
    [Newtonsoft.Json.JsonProperty("angleVector", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }
}

/// <summary>
/// Declares exactly the same JSON keys as ISdcCone. Only the interface type tells the two apart, so
/// code that distinguishes them has to go by type, not by the keys present.
/// </summary>
[Newtonsoft.Json.JsonObject]
public interface ISdcCylinder : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcSurface
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("start")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Start { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("diameter")]
    double Diameter { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("length")]
    double Length { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("startAngle")]
    double StartAngle { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("endAngle")]
    double EndAngle { get; set; }
    
    [Newtonsoft.Json.JsonProperty("internal", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Nullable<bool> Internal { get; set; }
    
    [Newtonsoft.Json.JsonProperty("angleVector", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }
}

[Newtonsoft.Json.JsonObject]
public interface ISdcEllipse : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcCurve
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("center")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    
    /// <summary>
    /// MajorDiameter and minorDiameter are independent required doubles with no ordering enforced.
    /// A major of 4 with a minor of 6 deserializes exactly as given.
    /// </summary>
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("majorDiameter")]
    double MajorDiameter { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("minorDiameter")]
    double MinorDiameter { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("startAngle")]
    double StartAngle { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("endAngle")]
    double EndAngle { get; set; }
    
    [Newtonsoft.Json.JsonProperty("internal", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Nullable<bool> Internal { get; set; }
    
    [Newtonsoft.Json.JsonProperty("angleVector", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }
}

/// <summary>
/// Unlike the other curves, ISdcLine has no angles, no internal flag and no angleVector. All three
/// of its vectors are required.
/// </summary>
[Newtonsoft.Json.JsonObject]
public interface ISdcLine : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcCurve
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("start")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Start { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("end")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 End { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
}

/// <summary>
/// Center, normal, length and width are required, and "internal" and "angleVector" are optional.
/// ISdcSlot repeats this key set and adds one more.
/// </summary>
[Newtonsoft.Json.JsonObject]
public interface ISdcNotch : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcGeometry
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("center")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("length")]
    double Length { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("width")]
    double Width { get; set; }
    
    [Newtonsoft.Json.JsonProperty("internal", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Nullable<bool> Internal { get; set; }
    
    [Newtonsoft.Json.JsonProperty("angleVector", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }
}

/// <summary>
/// Holds one required point and one required normal, with no optional keys.
/// </summary>
[Newtonsoft.Json.JsonObject]
public interface ISdcPlane : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcSurface
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("point")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Point { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
}

/// <summary>
/// Carries the same two required keys as ISdcPlane but extends ISdcCurve rather than ISdcSurface,
/// so only the base interface separates the two.
/// </summary>
[Newtonsoft.Json.JsonObject]
public interface ISdcPoint : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcCurve
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("point")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Point { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
}

[Newtonsoft.Json.JsonObject]
public interface ISdcPolygon : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcGeometry
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("center")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("diameter")]
    double Diameter { get; set; }
    
    /// <summary>
    /// NumberOfSides is a required int with no minimum checked here, so 0 or a negative count
    /// passes deserialization.
    /// </summary>
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("numberOfSides")]
    int NumberOfSides { get; set; }
    
    [Newtonsoft.Json.JsonProperty("internal", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Nullable<bool> Internal { get; set; }
    
    [Newtonsoft.Json.JsonProperty("angleVector", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }
}

[Newtonsoft.Json.JsonObject]
public interface ISdcPolygon3 : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcSurface
{
    /// <summary>
    /// Points has no setter and is not required. Deserialization can only fill a list the
    /// implementation already returns, and a null list drops the "points" key entirely.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("points", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3> Points { get; }
}

[Newtonsoft.Json.JsonObject]
public interface ISdcSlot : BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcGeometry
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("center")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("normal")]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("length")]
    double Length { get; set; }
    
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("width")]
    double Width { get; set; }
    
    [Newtonsoft.Json.JsonProperty("internal", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Nullable<bool> Internal { get; set; }
    
    [Newtonsoft.Json.JsonProperty("angleVector", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 AngleVector { get; set; }
    
    /// <summary>
    /// CornerRadius is the only key ISdcSlot adds over ISdcNotch's set. A null value omits it,
    /// while 0.0 is written as "cornerRadius": 0.0.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("cornerRadius", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Nullable<double> CornerRadius { get; set; }
}
