/*
 * Turns a distance-constraint identifier into a prefixed text key, "ISODISTANCECONSTRAINT:" plus
 * the identifier, and carries it as an immutable value. The string, GUID and parameterless
 * constructors are the ways to build one. The Sdc__Ref conversions pass the text through, with the
 * explicit one routed via the string constructor. GuidString splits out the identifier that
 * equality, inequality and hashing compare, and AsGuid parses it.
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
	[TypeConverter(typeof(SdcReferenceTypeConverter<@SdcISODistanceConstraint__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct @SdcISODistanceConstraint__Ref : ISdc__Ref {
		public const string Knuckle = "ISODISTANCECONSTRAINT";
		public static explicit operator @SdcISODistanceConstraint__Ref(Sdc__Ref source) { return new @SdcISODistanceConstraint__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(@SdcISODistanceConstraint__Ref source) { return new Sdc__Ref(source.AsString); }
		/// <summary>
		/// The colon test is the only check. An identifier without a colon is prefixed, and any
		/// text with one is stored as given, even a key with a different prefix.
		/// </summary>
		public @SdcISODistanceConstraint__Ref(string value) {
			if (value.Contains(":"))	// already has the correct prefix!
				AsString = value;
			else	// fix the absence by adding the correct knuckle
				AsString = $"ISODISTANCECONSTRAINT:{value}";
		}
		public @SdcISODistanceConstraint__Ref(Guid source) {
			AsString = $"ISODISTANCECONSTRAINT:{source.ToString()}";
		}
		public @SdcISODistanceConstraint__Ref() : this(Guid.NewGuid()) {}

		/// <summary>
		/// The init setter lets an object initializer replace the text after construction,
		/// bypassing the prefixing rule above.
		/// </summary>
		public string AsString { get; init; }
		[JsonIgnore] 
		public Guid   AsGuid { get { return Guid.Parse(GuidString); } }
		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString() { return AsString; }
		public static bool operator ==(
			@SdcISODistanceConstraint__Ref lhs,
			@SdcISODistanceConstraint__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator !=(
			@SdcISODistanceConstraint__Ref lhs,
			@SdcISODistanceConstraint__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
			
		/// <summary>
		/// Compares identifiers as ordinal strings, so GUID text in a different letter case or
		/// format counts as different.
		/// </summary>
		public bool Equals(@SdcISODistanceConstraint__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object? obj) { return obj is @SdcISODistanceConstraint__Ref a && Equals(a); }
		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode() { return GuidString.GetHashCode(); }
		/// <summary>
		/// Built from Guid.Empty through the GUID constructor, so it carries the prefix and equals
		/// any reference whose identifier is the text of Guid.Empty.
		/// </summary>
		public static @SdcISODistanceConstraint__Ref Empty =
			new @SdcISODistanceConstraint__Ref(Guid.Empty);
		public static readonly Type TypeReferredTo = typeof(@SdcISODistanceConstraint);
	}
}
