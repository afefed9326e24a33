/*
 * A typed, immutable reference to an organization status, kept as text of the form prefix, colon,
 * id. It converts to and from the general Sdc__Ref. The constructors build AsString, and
 * GuidString reads back the part after the last colon. Equality, hashing and AsGuid use only that
 * part, so refs with different prefixes and the same tail are equal.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.amexecute.typetwister.v1_0_0 {
	[TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcOrganizationStatus__Ref>))]
	[JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
	public readonly struct SdcOrganizationStatus__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
		/// <summary>
		/// Same text as the prefix that the constructors write before the colon.
		/// </summary>
		public const string Knuckle = "ORGANIZATIONSTATUS";

		static public explicit operator SdcOrganizationStatus__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcOrganizationStatus__Ref(source.AsString);
		static public implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcOrganizationStatus__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

		/// <summary>
		/// A value with a colon is stored as given; "abc" becomes "ORGANIZATIONSTATUS:abc". A null
		/// value throws on Contains.
		/// </summary>
		public SdcOrganizationStatus__Ref(string value) {
			if (value.Contains(":")) {
				this.AsString = value;
			} else {
				this.AsString = $"ORGANIZATIONSTATUS:{value}";
			}
		}

		public SdcOrganizationStatus__Ref(Guid source) {
			this.AsString = $"ORGANIZATIONSTATUS:{source}";
		}

		/// <summary>
		/// Every call draws a new random GUID. A default struct value skips this and has a null
		/// AsString.
		/// </summary>
		public SdcOrganizationStatus__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid { get => Guid.Parse(GuidString); }

		/// <summary>
		/// For "A:B:abc" this yields "abc"; for text with no colon it yields the whole text.
		/// </summary>
		public string GuidString { get => AsString.Split(':').Last(); }

		public override string ToString() {
			return this.AsString;
		}

		public static bool operator ==(SdcOrganizationStatus__Ref lhs, SdcOrganizationStatus__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcOrganizationStatus__Ref lhs, SdcOrganizationStatus__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcOrganizationStatus__Ref other) {
			return this.GuidString == other.GuidString;
		}

		/// <summary>
		/// Only a boxed value of this same struct can match. Any other type returns false even with
		/// the same tail.
		/// </summary>
		public override bool Equals(object? obj) {
			if (obj is SdcOrganizationStatus__Ref am) {
				return Equals(am);
			} else {
				return false;
			}
		}

		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode() {
			return GuidString.GetHashCode();
		}

		/// <summary>
		/// Built once from Guid.Empty; it serves as the default where a property of this type is
		/// not set.
		/// </summary>
		public static SdcOrganizationStatus__Ref Empty = new SdcOrganizationStatus__Ref(Guid.Empty);

		/// <summary>
		/// Links this reference type to the type it points to.
		/// </summary>
		static public readonly Type TypeReferredTo = typeof(SdcOrganizationStatus);
	}
}
