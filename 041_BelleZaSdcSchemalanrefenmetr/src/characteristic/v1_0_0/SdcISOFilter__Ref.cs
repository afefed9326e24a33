/*
 * Provides a reference value for ISO filters as the text "ISOFILTER:" plus an identifier, created
 * from a string, a GUID or a fresh random GUID. Conversion to Sdc__Ref is implicit and copies the
 * text. Conversion back is explicit and adds the prefix only to colon-free text. Comparisons and
 * the hash code look at the identifier alone.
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
	[TypeConverter(typeof(SdcReferenceTypeConverter<@SdcISOFilter__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct @SdcISOFilter__Ref : ISdc__Ref {
		public const string Knuckle = "ISOFILTER";
		public static explicit operator @SdcISOFilter__Ref(Sdc__Ref source) { return new @SdcISOFilter__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(@SdcISOFilter__Ref source) { return new Sdc__Ref(source.AsString); }
		/// <summary>
		/// Given "1234", the result is "ISOFILTER:1234". Given "X:1234", it stays "X:1234", yet
		/// both compare equal because only the part after the last colon is compared.
		/// </summary>
		public @SdcISOFilter__Ref(string value) {
			if (value.Contains(":"))	// already has the correct prefix!
				AsString = value;
			else	// fix the absence by adding the correct knuckle
				AsString = $"ISOFILTER:{value}";
		}
		public @SdcISOFilter__Ref(Guid source) {
			AsString = $"ISOFILTER:{source.ToString()}";
		}
		public @SdcISOFilter__Ref() : this(Guid.NewGuid()) {}

		public string AsString { get; init; }
		[JsonIgnore] 
		public Guid   AsGuid { get { return Guid.Parse(GuidString); } }
		/// <summary>
		/// Recomputed on each access by splitting on every colon and keeping the final piece, so an
		/// identifier containing colons is cut to its last segment.
		/// </summary>
		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString() { return AsString; }
		public static bool operator ==(
			@SdcISOFilter__Ref lhs,
			@SdcISOFilter__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator !=(
			@SdcISOFilter__Ref lhs,
			@SdcISOFilter__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
			
		public bool Equals(@SdcISOFilter__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object? obj) { return obj is @SdcISOFilter__Ref a && Equals(a); }
		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode() { return GuidString.GetHashCode(); }
		/// <summary>
		/// Static and shared by all callers. It goes through the GUID constructor, so it is
		/// prefixed like any other key.
		/// </summary>
		public static @SdcISOFilter__Ref Empty =
			new @SdcISOFilter__Ref(Guid.Empty);
		/// <summary>
		/// Points at SdcISOFilter, the class whose instances this reference names.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(@SdcISOFilter);
	}
}
