/*
 * Models an ISO feature control frame as a characteristic and tolerance record. It holds a symbol,
 * a tolerance section, datum reference cells, optional auxiliary plane indicators and direction
 * vectors, an optional section modifier, the ids of toleranced features, and the identifying
 * fields of a characteristic. Newtonsoft reads and writes it through the JsonProperty names and
 * rejects input that lacks any Required.Always member. Clone builds a new frame and clones the
 * single nested objects. The datum cell list gets a new list holding the same cell objects.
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
using System.ComponentModel;

using System.Collections.Generic;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0 {
	[JsonObject]
	public class SdcISOFeatureControlFrame
	: ISdcISOFeatureControlFrame, ISdcBaseTolerance, ISdcBaseCharacteristic, ISdcSerializable, ICloneable {
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOFeatureControlFrame-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "ISOFeatureControlFrame";
		/// <summary>
		/// Required.Always makes Newtonsoft throw a JsonSerializationException when "symbol" is
		/// absent or null in the input. The initializer only supplies a starting object for code
		/// that builds a frame by hand.
		/// </summary>
		[JsonProperty("symbol", Required = Required.Always)]
		public BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0.ISdcToleranceSymbol Symbol { get; set; } = new BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0.SdcToleranceSymbol();
		[JsonProperty("toleranceSection", Required = Required.Always)]
		public BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0.ISdcISOToleranceSection ToleranceSection { get; set; } = new BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0.SdcISOToleranceSection();
		/// <summary>
		/// With NullValueHandling.Ignore, a null list is left out on write and a JSON null is
		/// skipped on read, so the empty list from the initializer stays.
		/// </summary>
		[JsonProperty("datumReferenceCells", NullValueHandling = NullValueHandling.Ignore)]
		public List<ISdcISODatumReferenceCell> DatumReferenceCells { get; set; } = new List<ISdcISODatumReferenceCell>();
		[JsonProperty("intersectionPlaneIndicator", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcISOAuxiliaryFeatureIndicator? IntersectionPlaneIndicator { get; set; }
		[JsonProperty("orientationPlaneIndicator", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcISOAuxiliaryFeatureIndicator? OrientationPlaneIndicator { get; set; }
		[JsonProperty("directionPlaneIndicator", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcISOAuxiliaryFeatureIndicator? DirectionPlaneIndicator { get; set; }
		[JsonProperty("collectionPlaneIndicator", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcISOAuxiliaryFeatureIndicator? CollectionPlaneIndicator { get; set; }
		[JsonProperty("auxiliaryToleranceZoneDirection", NullValueHandling = NullValueHandling.Ignore)]
		public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3? AuxiliaryToleranceZoneDirection { get; set; }
		[JsonProperty("rectangularFlatnessPerUnitDirection", NullValueHandling = NullValueHandling.Ignore)]
		public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3? RectangularFlatnessPerUnitDirection { get; set; }
		/// <summary>
		/// Unlike its neighbours, this one has no null handling, so under default serializer
		/// settings a null modifier is written out as "sectionModifier": null.
		/// </summary>
		[JsonProperty("sectionModifier")]
		public SdcEnum_SectionModifier__SdcISOFeatureControlFrame? SectionModifier { get; set; }
		[JsonProperty("tolerancedFeatureIds", NullValueHandling = NullValueHandling.Ignore)]
		public List<ulong> TolerancedFeatureIds { get; set; } = new List<ulong>();
		/// <summary>
		/// Id, characteristicId, description and isKeyCharacteristic are all Required.Always, so
		/// each must appear in the JSON even when its value is zero, empty or false.
		/// </summary>
		[JsonProperty("id", Required = Required.Always)]
		public ulong Id { get; set; }
		[JsonProperty("characteristicId", Required = Required.Always)]
		public string CharacteristicId { get; set; } = "";
		[JsonProperty("description", Required = Required.Always)]
		public string Description { get; set; } = "";
		[JsonProperty("isKeyCharacteristic", Required = Required.Always)]
		public bool IsKeyCharacteristic { get; set; }
		public SdcISOFeatureControlFrame() : base() {
		}
		public virtual object Clone() {
			return new SdcISOFeatureControlFrame() {
				Symbol = (BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0.ISdcToleranceSymbol)(((ICloneable)Symbol).Clone()),
				ToleranceSection = (BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0.ISdcISOToleranceSection)(((ICloneable)ToleranceSection).Clone()),
				DatumReferenceCells = DatumReferenceCells.ToList(),
				IntersectionPlaneIndicator = (IntersectionPlaneIndicator != null ? (ISdcISOAuxiliaryFeatureIndicator)(((ICloneable)IntersectionPlaneIndicator).Clone()) : null),
				OrientationPlaneIndicator = (OrientationPlaneIndicator != null ? (ISdcISOAuxiliaryFeatureIndicator)(((ICloneable)OrientationPlaneIndicator).Clone()) : null),
				DirectionPlaneIndicator = (DirectionPlaneIndicator != null ? (ISdcISOAuxiliaryFeatureIndicator)(((ICloneable)DirectionPlaneIndicator).Clone()) : null),
				CollectionPlaneIndicator = (CollectionPlaneIndicator != null ? (ISdcISOAuxiliaryFeatureIndicator)(((ICloneable)CollectionPlaneIndicator).Clone()) : null),
				AuxiliaryToleranceZoneDirection = (AuxiliaryToleranceZoneDirection != null ? (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)(((ICloneable)AuxiliaryToleranceZoneDirection).Clone()) : null),
				RectangularFlatnessPerUnitDirection = (RectangularFlatnessPerUnitDirection != null ? (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)(((ICloneable)RectangularFlatnessPerUnitDirection).Clone()) : null),
				SectionModifier = SectionModifier,
				TolerancedFeatureIds = TolerancedFeatureIds.ToList(),
				Id = Id,
				CharacteristicId = CharacteristicId,
				Description = Description,
				IsKeyCharacteristic = IsKeyCharacteristic
			};
		}
		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }
	}
}
