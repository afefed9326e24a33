/*
 * Wraps a reference to an ISO datum situation feature as a text key made of a prefix, a colon and
 * an identifier, which the constructors build and the struct keeps unchanged. The conversions to
 * and from the general Sdc__Ref pass this text across. The explicit one goes through the string
 * constructor, so its prefixing rule still applies. Equality, inequality and hashing look only at
 * the segment after the last colon, so two references with different prefixes but the same
 * identifier compare equal.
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
	[TypeConverter(typeof(SdcReferenceTypeConverter<@SdcISODatumSituationFeature__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct @SdcISODatumSituationFeature__Ref : ISdc__Ref {
		/// <summary>
		/// Prefix written by the constructors below. They spell it out as a literal rather than
		/// reading this constant, so changing it here alone does not change the keys they build.
		/// </summary>
		public const string Knuckle = "ISODATUMSITUATIONFEATURE";
		public static explicit operator @SdcISODatumSituationFeature__Ref(Sdc__Ref source) { return new @SdcISODatumSituationFeature__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(@SdcISODatumSituationFeature__Ref source) { return new Sdc__Ref(source.AsString); }
		public @SdcISODatumSituationFeature__Ref(string value) {
			// Any colon anywhere keeps the text verbatim, whatever prefix it carries. "abc"
			// becomes "ISODATUMSITUATIONFEATURE:abc", while "OTHER:abc" stays as given.
			if (value.Contains(":"))	// already has the correct prefix!
				AsString = value;
			else	// fix the absence by adding the correct knuckle
				AsString = $"ISODATUMSITUATIONFEATURE:{value}";
		}
		public @SdcISODatumSituationFeature__Ref(Guid source) {
			AsString = $"ISODATUMSITUATIONFEATURE:{source.ToString()}";
		}
		/// <summary>
		/// new with no arguments gets a fresh random GUID. The default value of the struct skips
		/// this constructor and leaves AsString null, so GuidString and AsGuid would throw on it.
		/// </summary>
		public @SdcISODatumSituationFeature__Ref() : this(Guid.NewGuid()) {}

		public string AsString { get; init; }
		[JsonIgnore] 
		public Guid   AsGuid { get { return Guid.Parse(GuidString); } }
		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString() { return AsString; }
		public static bool operator ==(
			@SdcISODatumSituationFeature__Ref lhs,
			@SdcISODatumSituationFeature__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator !=(
			@SdcISODatumSituationFeature__Ref lhs,
			@SdcISODatumSituationFeature__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
			
		public bool Equals(@SdcISODatumSituationFeature__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object? obj) { return obj is @SdcISODatumSituationFeature__Ref a && Equals(a); }
		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode() { return GuidString.GetHashCode(); }
		public static @SdcISODatumSituationFeature__Ref Empty =
			new @SdcISODatumSituationFeature__Ref(Guid.Empty);
		public static readonly Type TypeReferredTo = typeof(@SdcISODatumSituationFeature);
	}
}
