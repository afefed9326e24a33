/*
 * A typed, immutable reference to an alignment, kept as text of the form prefix, colon, id. It
 * converts to and from the general Sdc__Ref. The constructors are the only place that builds
 * AsString. GuidString, AsGuid, equality and hashing all read it back by splitting on colons, so
 * two refs match when the part after the last colon matches, whatever their prefixes.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
	[TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcAlignment__Ref>))]
	[JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
	public readonly struct SdcAlignment__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
		public const string Knuckle = "ALIGNMENT";

		/// <summary>
		/// The text goes through the string constructor. Text that has a colon is kept whole, so a
		/// reference carrying another type's prefix converts without error.
		/// </summary>
		static public explicit operator SdcAlignment__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcAlignment__Ref(source.AsString);
		static public implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcAlignment__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

		/// <summary>
		/// Text with a colon is stored unchanged; text without one gets the ALIGNMENT prefix, so
		/// "abc" becomes "ALIGNMENT:abc". A null value throws on Contains.
		/// </summary>
		public SdcAlignment__Ref(string value) {
			if (value.Contains(":")) {
				this.AsString = value;
			} else {
				this.AsString = $"ALIGNMENT:{value}";
			}
		}

		public SdcAlignment__Ref(Guid source) {
			this.AsString = $"ALIGNMENT:{source}";
		}

		/// <summary>
		/// Each new SdcAlignment__Ref() gets a fresh random GUID. default(SdcAlignment__Ref) skips
		/// this constructor and leaves AsString null.
		/// </summary>
		public SdcAlignment__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid { get => Guid.Parse(GuidString); }

		public string GuidString { get => AsString.Split(':').Last(); }

		public override string ToString() {
			return this.AsString;
		}

		/// <summary>
		/// Compares only the part after the last colon, so "ALIGNMENT:g" and "OTHER:g" count as
		/// equal.
		/// </summary>
		public static bool operator ==(SdcAlignment__Ref lhs, SdcAlignment__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcAlignment__Ref lhs, SdcAlignment__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcAlignment__Ref other) {
			return this.GuidString == other.GuidString;
		}

		public override bool Equals(object? obj) {
			if (obj is SdcAlignment__Ref am) {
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

		public static SdcAlignment__Ref Empty = new SdcAlignment__Ref(Guid.Empty);

		static public readonly Type TypeReferredTo = typeof(SdcAlignment);
	}
}
