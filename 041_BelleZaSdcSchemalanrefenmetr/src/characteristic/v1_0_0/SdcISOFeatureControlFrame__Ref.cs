/*
 * Represents a reference to an ISO feature control frame as text, "ISOFEATURECONTROLFRAME:"
 * followed by an identifier. It can stand in for the base tolerance, base characteristic and
 * general Sdc__Ref forms. Each widening conversion is implicit and copies the text. Each narrowing
 * one is explicit and goes through the string constructor, which adds the prefix only when the
 * text has no colon. Equality, inequality and hashing use only the text after the last colon.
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

using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0 {
	[TypeConverter(typeof(SdcReferenceTypeConverter<@SdcISOFeatureControlFrame__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct @SdcISOFeatureControlFrame__Ref : ISdc__Ref {
		public const string Knuckle = "ISOFEATURECONTROLFRAME";
		/// <summary>
		/// Narrowing from a base tolerance or base characteristic reference keeps whatever prefix
		/// that key carries, since the string constructor accepts any text containing a colon.
		/// "ISOFEATURECONTROLFRAME:x" stays as is, and plain "x" gains the prefix.
		/// </summary>
		public static explicit operator @SdcISOFeatureControlFrame__Ref(SdcBaseTolerance__Ref source) { return new @SdcISOFeatureControlFrame__Ref(source.AsString); }
		public static implicit operator SdcBaseTolerance__Ref(@SdcISOFeatureControlFrame__Ref source) { return new SdcBaseTolerance__Ref(source.AsString); }
		public static explicit operator @SdcISOFeatureControlFrame__Ref(SdcBaseCharacteristic__Ref source) { return new @SdcISOFeatureControlFrame__Ref(source.AsString); }
		public static implicit operator SdcBaseCharacteristic__Ref(@SdcISOFeatureControlFrame__Ref source) { return new SdcBaseCharacteristic__Ref(source.AsString); }
		public static explicit operator @SdcISOFeatureControlFrame__Ref(Sdc__Ref source) { return new @SdcISOFeatureControlFrame__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(@SdcISOFeatureControlFrame__Ref source) { return new Sdc__Ref(source.AsString); }
		public @SdcISOFeatureControlFrame__Ref(string value) {
			if (value.Contains(":"))	// already has the correct prefix!
				AsString = value;
			else	// fix the absence by adding the correct knuckle
				AsString = $"ISOFEATURECONTROLFRAME:{value}";
		}
		public @SdcISOFeatureControlFrame__Ref(Guid source) {
			AsString = $"ISOFEATURECONTROLFRAME:{source.ToString()}";
		}
		/// <summary>
		/// Each new reference made this way gets its own random GUID. The default value of the
		/// struct does not run it and holds a null AsString.
		/// </summary>
		public @SdcISOFeatureControlFrame__Ref() : this(Guid.NewGuid()) {}

		public string AsString { get; init; }
		/// <summary>
		/// AsGuid is kept out of JSON and parses on every read, throwing FormatException for a
		/// non-GUID identifier.
		/// </summary>
		[JsonIgnore] 
		public Guid   AsGuid { get { return Guid.Parse(GuidString); } }
		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString() { return AsString; }
		public static bool operator ==(
			@SdcISOFeatureControlFrame__Ref lhs,
			@SdcISOFeatureControlFrame__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator !=(
			@SdcISOFeatureControlFrame__Ref lhs,
			@SdcISOFeatureControlFrame__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
			
		public bool Equals(@SdcISOFeatureControlFrame__Ref other) { return GuidString == other.GuidString; }
		/// <summary>
		/// Only another boxed SdcISOFeatureControlFrame__Ref can match. A boxed base or general
		/// reference with the same identifier returns false.
		/// </summary>
		public override bool Equals(object? obj) { return obj is @SdcISOFeatureControlFrame__Ref a && Equals(a); }
		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode() { return GuidString.GetHashCode(); }
		public static @SdcISOFeatureControlFrame__Ref Empty =
			new @SdcISOFeatureControlFrame__Ref(Guid.Empty);
		public static readonly Type TypeReferredTo = typeof(@SdcISOFeatureControlFrame);
	}
}
