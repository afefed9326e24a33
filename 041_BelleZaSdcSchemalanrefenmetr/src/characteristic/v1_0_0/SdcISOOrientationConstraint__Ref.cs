/*
 * Keeps a reference to an ISO orientation constraint as the text "ISOORIENTATIONCONSTRAINT:"
 * followed by an identifier, set once at construction or by the init setter. Conversions with
 * Sdc__Ref move that text across, the explicit one via the string constructor and its colon rule.
 * Identity is the segment after the last colon. The equality operators, Equals and GetHashCode all
 * use it, which keeps hashed collections in step with equality.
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
	[TypeConverter(typeof(SdcReferenceTypeConverter<@SdcISOOrientationConstraint__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct @SdcISOOrientationConstraint__Ref : ISdc__Ref {
		/// <summary>
		/// Matches the literal prefix in the constructors. They do not read this constant, so both
		/// must change together.
		/// </summary>
		public const string Knuckle = "ISOORIENTATIONCONSTRAINT";
		public static explicit operator @SdcISOOrientationConstraint__Ref(Sdc__Ref source) { return new @SdcISOOrientationConstraint__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(@SdcISOOrientationConstraint__Ref source) { return new Sdc__Ref(source.AsString); }
		public @SdcISOOrientationConstraint__Ref(string value) {
			// A colon is taken to mean a prefix is already present, so the text is stored
			// unchanged, whichever prefix it names.
			if (value.Contains(":"))	// already has the correct prefix!
				AsString = value;
			else	// fix the absence by adding the correct knuckle
				AsString = $"ISOORIENTATIONCONSTRAINT:{value}";
		}
		/// <summary>
		/// Builds "ISOORIENTATIONCONSTRAINT:" plus the GUID in its default hyphenated lowercase
		/// form, which GuidString and AsGuid later take back out.
		/// </summary>
		public @SdcISOOrientationConstraint__Ref(Guid source) {
			AsString = $"ISOORIENTATIONCONSTRAINT:{source.ToString()}";
		}
		public @SdcISOOrientationConstraint__Ref() : this(Guid.NewGuid()) {}

		public string AsString { get; init; }
		[JsonIgnore] 
		public Guid   AsGuid { get { return Guid.Parse(GuidString); } }
		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString() { return AsString; }
		/// <summary>
		/// == and != compare identifiers only, so two references that differ just in prefix are
		/// equal. Both operators use the same string comparison, so their results are always
		/// opposite.
		/// </summary>
		public static bool operator ==(
			@SdcISOOrientationConstraint__Ref lhs,
			@SdcISOOrientationConstraint__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator !=(
			@SdcISOOrientationConstraint__Ref lhs,
			@SdcISOOrientationConstraint__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
			
		public bool Equals(@SdcISOOrientationConstraint__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object? obj) { return obj is @SdcISOOrientationConstraint__Ref a && Equals(a); }
		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode() { return GuidString.GetHashCode(); }
		public static @SdcISOOrientationConstraint__Ref Empty =
			new @SdcISOOrientationConstraint__Ref(Guid.Empty);
		public static readonly Type TypeReferredTo = typeof(@SdcISOOrientationConstraint);
	}
}
