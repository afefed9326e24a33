/*
 * Holds ISO filter settings for JSON exchange under the schema type string for version 1.0.0: a
 * filter symbol, two numeric parameters and two pass types, all optional. Clone returns a new
 * filter with each of the five values assigned across.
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
	public class SdcISOFilter
	: ISdcISOFilter, ISdcSerializable, ICloneable {
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOFilter-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "ISOFilter";
		public SdcISOFilter() : base() {
		}
		public virtual object Clone() {
			return new SdcISOFilter() {
				FilterSymbol = FilterSymbol,
				FilterParam1 = FilterParam1,
				FilterParam2 = FilterParam2,
				PassType1 = PassType1,
				PassType2 = PassType2
			};
		}
		/// <summary>
		/// filterSymbol, passType1 and passType2 carry no null handling, so with default serializer
		/// settings a null is written as an explicit JSON null. The null parameters below are left
		/// out instead.
		/// </summary>
		[JsonProperty("filterSymbol")]
		public SdcEnum_FilterSymbol__SdcISOFilter? FilterSymbol { get; set; }
		/// <summary>
		/// As a nullable double, an absent parameter is null rather than 0, so a real value of 0
		/// still reaches the JSON.
		/// </summary>
		[JsonProperty("filterParam1", NullValueHandling = NullValueHandling.Ignore)]
		public double? FilterParam1 { get; set; }
		[JsonProperty("filterParam2", NullValueHandling = NullValueHandling.Ignore)]
		public double? FilterParam2 { get; set; }
		[JsonProperty("passType1")]
		public SdcEnum_PassType1__SdcISOFilter? PassType1 { get; set; }
		[JsonProperty("passType2")]
		public SdcEnum_PassType2__SdcISOFilter? PassType2 { get; set; }
		/// <summary>
		/// Returns the constant, letting code that holds only the interface find the schema type
		/// string.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }
	}
}
