/*
 * Carries a single section-modifier value as a JSON object under "iSOSectionModifier", tagged with
 * the schema type string for version 1.0.0. Clone copies that value into a new instance by
 * assignment, and SdcJsonType exposes the type string.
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
	/// <summary>
	/// JsonObject makes Newtonsoft treat the class as an object whose public properties are its
	/// members.
	/// </summary>
	[JsonObject]
	public class SdcISOSectionModifier
	: ISdcISOSectionModifier, ISdcSerializable, ICloneable {
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOSectionModifier-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "ISOSectionModifier";
		public SdcISOSectionModifier() : base() {
		}
		public virtual object Clone() {
			return new SdcISOSectionModifier() {
				ISOSectionModifier = ISOSectionModifier
			};
		}
		/// <summary>
		/// With no Required setting, JSON lacking this property still deserializes and leaves the
		/// value at the default of its type. With no null handling, writes follow the serializer's
		/// settings.
		/// </summary>
		[JsonProperty("iSOSectionModifier")]
		public SdcEnum_ISOSectionModifier__SdcISOSectionModifier ISOSectionModifier { get; set; }
		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }
	}
}
