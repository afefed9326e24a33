/*
 * Holds a reference to an ISO datum as the text "ISODATUM:" followed by an identifier. Conversion
 * operators that copy that text let it move between the specific, the base datum and the general
 * Sdc__Ref forms. Widening to SdcBaseDatum__Ref or Sdc__Ref is implicit. Narrowing back is
 * explicit and runs the string constructor, so a key without a colon gains the ISODATUM prefix
 * while one with any colon keeps its own. Comparison and hashing use only the part after the last
 * colon.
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
	[TypeConverter(typeof(SdcReferenceTypeConverter<@SdcISODatum__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct @SdcISODatum__Ref : ISdc__Ref {
		public const string Knuckle = "ISODATUM";
		/// <summary>
		/// Narrowing from the base datum reference does not check the prefix, so a key naming
		/// another datum kind converts unchanged.
		/// </summary>
		public static explicit operator @SdcISODatum__Ref(SdcBaseDatum__Ref source) { return new @SdcISODatum__Ref(source.AsString); }
		public static implicit operator SdcBaseDatum__Ref(@SdcISODatum__Ref source) { return new SdcBaseDatum__Ref(source.AsString); }
		public static explicit operator @SdcISODatum__Ref(Sdc__Ref source) { return new @SdcISODatum__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(@SdcISODatum__Ref source) { return new Sdc__Ref(source.AsString); }
		public @SdcISODatum__Ref(string value) {
			if (value.Contains(":"))	// already has the correct prefix!
				AsString = value;
			else	// fix the absence by adding the correct knuckle
				AsString = $"ISODATUM:{value}";
		}
		/// <summary>
		/// Guid.ToString gives the hyphenated 36-character form, so the key is the prefix, a colon
		/// and that text.
		/// </summary>
		public @SdcISODatum__Ref(Guid source) {
			AsString = $"ISODATUM:{source.ToString()}";
		}
		public @SdcISODatum__Ref() : this(Guid.NewGuid()) {}

		public string AsString { get; init; }
		[JsonIgnore] 
		public Guid   AsGuid { get { return Guid.Parse(GuidString); } }
		/// <summary>
		/// Takes the last colon-separated segment: "ISODATUM:1234" yields "1234", and "A:B:C"
		/// yields "C". A value with no colon, possible only through the init setter, comes back
		/// whole.
		/// </summary>
		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString() { return AsString; }
		public static bool operator ==(
			@SdcISODatum__Ref lhs,
			@SdcISODatum__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator !=(
			@SdcISODatum__Ref lhs,
			@SdcISODatum__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
			
		public bool Equals(@SdcISODatum__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object? obj) { return obj is @SdcISODatum__Ref a && Equals(a); }
		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode() { return GuidString.GetHashCode(); }
		public static @SdcISODatum__Ref Empty =
			new @SdcISODatum__Ref(Guid.Empty);
		public static readonly Type TypeReferredTo = typeof(@SdcISODatum);
	}
}
