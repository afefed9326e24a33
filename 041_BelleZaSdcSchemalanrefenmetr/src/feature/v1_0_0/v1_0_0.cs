/*
 * Declares JSON contracts, through Newtonsoft.Json attributes on interface properties, for a
 * family of geometric records. Every interface here except ISdcInOutSense extends ISdcFeature, so
 * each of them shares a required unsigned 64-bit "id". Each record combines ISdcVector3 positions
 * or directions with double sizes. The records that have an inOutSense property nest an
 * ISdcInOutSense object, whose own "inOutSense" key carries a string enum. All interfaces also
 * extend ISdcSerializable and ICloneable, so implementers supply those members too. The quoted
 * keys are the exact JSON names, so editing one changes the wire format.
 */
using System;
using System.Dynamic;
using System.Diagnostics.CodeAnalysis;

using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

// DO NOT MODIFY
// This code was generated using a tool. Direct changes to this file will be overwritten.

namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0 {
    #region ISdcCircle Interface

    /// <summary>
    /// Circle record with position, normal, diameter and inOutSense, plus the inherited id. Every
    /// key is Required.Always, so Newtonsoft.Json throws a JsonSerializationException on input that
    /// lacks any of them or holds null for them. It also refuses to write a null Position, Normal
    /// or InOutSense.
    /// </summary>
    [JsonObject]
    public interface ISdcCircle : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("position", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; }

        [JsonProperty("normal", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }

        [JsonProperty("diameter", Required = Required.Always)]
        double Diameter { get; set; }

        /// <summary>
        /// Written as a nested object rather than a bare enum string, for example {"inOutSense":
        /// {"inOutSense": "Inner"}}.
        /// </summary>
        [JsonProperty("inOutSense", Required = Required.Always)]
        ISdcInOutSense InOutSense { get; set; }
    }

    #endregion ISdcCircle

    #region ISdcCone Interface

    /// <summary>
    /// Cone record with five required values besides id. sizeAtCenter, angleFromAxisToSurface and
    /// length are plain doubles with no range check in this contract, so zero or negative numbers
    /// pass deserialization.
    /// </summary>
    [JsonObject]
    public interface ISdcCone : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("center", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }

        [JsonProperty("axis", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Axis { get; set; }

        [JsonProperty("sizeAtCenter", Required = Required.Always)]
        double SizeAtCenter { get; set; }

        [JsonProperty("angleFromAxisToSurface", Required = Required.Always)]
        double AngleFromAxisToSurface { get; set; }

        [JsonProperty("length", Required = Required.Always)]
        double Length { get; set; }

        [JsonProperty("inOutSense", Required = Required.Always)]
        ISdcInOutSense InOutSense { get; set; }
    }

    #endregion ISdcCone

    #region ISdcCylinder Interface

    /// <summary>
    /// Cylinder record with the same center, axis, length and inOutSense keys as ISdcCone, but a
    /// single diameter in place of the size and angle pair.
    /// </summary>
    [JsonObject]
    public interface ISdcCylinder : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("center", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }

        [JsonProperty("axis", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Axis { get; set; }

        [JsonProperty("diameter", Required = Required.Always)]
        double Diameter { get; set; }

        [JsonProperty("length", Required = Required.Always)]
        double Length { get; set; }

        [JsonProperty("inOutSense", Required = Required.Always)]
        ISdcInOutSense InOutSense { get; set; }
    }

    #endregion ISdcCylinder

    #region ISdcDerivedLine Interface

    /// <summary>
    /// Line record with required center, vector and length keys and no inOutSense. ISdcSurfaceLine
    /// has the same three keys plus a required normal.
    /// </summary>
    [JsonObject]
    public interface ISdcDerivedLine : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("center", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }

        [JsonProperty("vector", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Vector { get; set; }

        [JsonProperty("length", Required = Required.Always)]
        double Length { get; set; }
    }

    #endregion ISdcDerivedLine

    #region ISdcEllipse Interface

    /// <summary>
    /// Ellipse record with two required diameters and a majorAxisVector. Nothing in this contract
    /// requires majorDiameter to be at least minorDiameter.
    /// </summary>
    [JsonObject]
    public interface ISdcEllipse : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("position", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; }

        [JsonProperty("normal", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }

        [JsonProperty("majorDiameter", Required = Required.Always)]
        double MajorDiameter { get; set; }

        [JsonProperty("minorDiameter", Required = Required.Always)]
        double MinorDiameter { get; set; }

        [JsonProperty("majorAxisVector", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 MajorAxisVector { get; set; }

        [JsonProperty("inOutSense", Required = Required.Always)]
        ISdcInOutSense InOutSense { get; set; }
    }

    #endregion ISdcEllipse

    #region ISdcFeature Interface

    /// <summary>
    /// Base of every feature interface in this namespace. Id is a ulong, so a JSON value below 0 or
    /// above 18446744073709551615 fails conversion when read. An id of 0 is accepted.
    /// </summary>
    [JsonObject]
    public interface ISdcFeature : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("id", Required = Required.Always)]
        ulong Id { get; set; }
    }

    #endregion ISdcFeature

    #region ISdcInOutSense Interface

    /// <summary>
    /// Wrapper holding a single enum value. Feature records embed it as an object instead of
    /// storing the enum directly.
    /// </summary>
    [JsonObject]
    public interface ISdcInOutSense : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        /// <summary>
        /// Has no Required setting, so the key may be absent. In that case the enum keeps whatever
        /// the implementing object already holds, which is Neither if the implementer never assigns
        /// it, because Neither is the zero member. The enum is not nullable, so a JSON null here
        /// cannot be stored.
        /// </summary>
        [JsonProperty("inOutSense")]
        SdcEnum_InOutSense__SdcInOutSense InOutSense { get; set; }
    }

    #endregion ISdcInOutSense

    #region ISdcOrientedPoint Interface

    /// <summary>
    /// Oriented point record with the same required position and normal keys as ISdcPlane. No
    /// inOutSense is carried.
    /// </summary>
    [JsonObject]
    public interface ISdcOrientedPoint : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("position", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; }

        [JsonProperty("normal", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    }

    #endregion ISdcOrientedPoint

    #region ISdcParaboloid Interface

    /// <summary>
    /// Paraboloid record with position, axis, length and focalLength, all required. The two doubles
    /// have no range check in this contract.
    /// </summary>
    [JsonObject]
    public interface ISdcParaboloid : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("position", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; }

        [JsonProperty("axis", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Axis { get; set; }

        [JsonProperty("length", Required = Required.Always)]
        double Length { get; set; }

        [JsonProperty("focalLength", Required = Required.Always)]
        double FocalLength { get; set; }

        [JsonProperty("inOutSense", Required = Required.Always)]
        ISdcInOutSense InOutSense { get; set; }
    }

    #endregion ISdcParaboloid

    #region ISdcPlane Interface

    /// <summary>
    /// Plane record given by a required position and normal. Neither this contract nor the
    /// attributes require the normal to have unit length.
    /// </summary>
    [JsonObject]
    public interface ISdcPlane : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("position", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; }

        [JsonProperty("normal", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    }

    #endregion ISdcPlane

    #region ISdcPoint Interface

    /// <summary>
    /// Smallest feature record: only the inherited id and a required position.
    /// </summary>
    [JsonObject]
    public interface ISdcPoint : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("position", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; }
    }

    #endregion ISdcPoint

    #region ISdcSphere Interface

    /// <summary>
    /// Sphere record with a position, a diameter and an inOutSense. There is no normal or axis,
    /// unlike the circle.
    /// </summary>
    [JsonObject]
    public interface ISdcSphere : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("position", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; }

        [JsonProperty("diameter", Required = Required.Always)]
        double Diameter { get; set; }

        [JsonProperty("inOutSense", Required = Required.Always)]
        ISdcInOutSense InOutSense { get; set; }
    }

    #endregion ISdcSphere

    #region ISdcSurfaceLine Interface

    /// <summary>
    /// Line record like ISdcDerivedLine with an extra required normal, so a JSON object without
    /// "normal" fails here but passes as a derived line.
    /// </summary>
    [JsonObject]
    public interface ISdcSurfaceLine : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("center", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }

        [JsonProperty("vector", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Vector { get; set; }

        [JsonProperty("length", Required = Required.Always)]
        double Length { get; set; }

        [JsonProperty("normal", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }
    }

    #endregion ISdcSurfaceLine

    #region ISdcTorus Interface

    /// <summary>
    /// Torus record with major and minor diameters and an axis, all required. The contract does not
    /// enforce any relation between the two diameters.
    /// </summary>
    [JsonObject]
    public interface ISdcTorus : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("position", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; }

        [JsonProperty("axis", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Axis { get; set; }

        [JsonProperty("majorDiameter", Required = Required.Always)]
        double MajorDiameter { get; set; }

        [JsonProperty("minorDiameter", Required = Required.Always)]
        double MinorDiameter { get; set; }

        [JsonProperty("inOutSense", Required = Required.Always)]
        ISdcInOutSense InOutSense { get; set; }
    }

    #endregion ISdcTorus

    #region ISdcWidth Interface

    /// <summary>
    /// Width record that uses the key "surfaceNormal" rather than "normal", and a single double
    /// "size".
    /// </summary>
    [JsonObject]
    public interface ISdcWidth : ISdcFeature, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable {

        [JsonProperty("center", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; }

        [JsonProperty("surfaceNormal", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 SurfaceNormal { get; set; }

        [JsonProperty("size", Required = Required.Always)]
        double Size { get; set; }

        [JsonProperty("inOutSense", Required = Required.Always)]
        ISdcInOutSense InOutSense { get; set; }
    }

    #endregion ISdcWidth
    #region SdcEnum_InOutSense__SdcInOutSense Enum

    /// <summary>
    /// StringEnumConverter writes member names ("Neither", "Inner", "Outer") instead of 0, 1 and 2.
    /// When reading, Newtonsoft accepts the names and, by default, the integers too. Renaming a
    /// member changes the wire text, and reordering members changes which integer maps to which
    /// name.
    /// </summary>
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_InOutSense__SdcInOutSense {
        Neither,
        Inner,
        Outer,
    }

    #endregion SdcEnum_InOutSense__SdcInOutSense Enum
}
