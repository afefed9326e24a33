/*
 * Wraps one orientation-constraint value as a JSON object whose single property is
 * "iSOOrientationConstraint", labelled with the schema type string for version 1.0.0. Clone makes
 * a new wrapper with the value assigned across. SdcJsonType returns the constant type string.
 */
#nullable enable

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.core.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.dsm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.dt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.featdef.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.featinst.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.gdt2.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.gdt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.meastech.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.measurecomp.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.measureproc.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.measure.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.mm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.mrs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.mset.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.nmi.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.qb.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.resource.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.spc2.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.spc.v1_0_0;

using Newtonsoft.Json;
using System;


namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0 {
	[JsonObject]
	public class SdcISOOrientationConstraint
	: ISdcISOOrientationConstraint, ISdcSerializable, ICloneable {
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOOrientationConstraint-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "ISOOrientationConstraint";
		public SdcISOOrientationConstraint() : base() {
		}
		/// <summary>
		/// Only one member is copied, by plain assignment, so the copy holds the same value as the
		/// original.
		/// </summary>
		public virtual object Clone() {
			return new SdcISOOrientationConstraint() {
				ISOOrientationConstraint = ISOOrientationConstraint
			};
		}
		/// <summary>
		/// No Required setting or null handling is given. Missing input leaves the property at the
		/// default of its type, and writes follow the serializer's settings.
		/// </summary>
		[JsonProperty("iSOOrientationConstraint")]
		public SdcEnum_ISOOrientationConstraint__SdcISOOrientationConstraint ISOOrientationConstraint { get; set; }
		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }
	}
}
