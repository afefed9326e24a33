/*
 * A typed, immutable reference to a hardware communication record, kept as
 * "HARDWARECOMMUNICATIONRECORD:" plus an id. It converts to and from the general Sdc__Ref.
 * AsString is set only in the constructors. GuidString takes the text after the last colon, and
 * equality, hashing and AsGuid work only on that text. This lets refs whose prefixes differ
 * compare equal.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
	[TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcHardwareCommunicationRecord__Ref>))]
	[JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
	public readonly struct SdcHardwareCommunicationRecord__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
		/// <summary>
		/// Same text as the prefix that the constructors write before the colon.
		/// </summary>
		public const string Knuckle = "HARDWARECOMMUNICATIONRECORD";

		/// <summary>
		/// Goes through the string constructor, which keeps text containing a colon whole, so no
		/// prefix check is made.
		/// </summary>
		static public explicit operator SdcHardwareCommunicationRecord__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcHardwareCommunicationRecord__Ref(source.AsString);
		static public implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcHardwareCommunicationRecord__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

		/// <summary>
		/// "abc" becomes "HARDWARECOMMUNICATIONRECORD:abc", while any text already holding a colon
		/// is kept as given. A null value throws on Contains.
		/// </summary>
		public SdcHardwareCommunicationRecord__Ref(string value) {
			if (value.Contains(":")) {
				this.AsString = value;
			} else {
				this.AsString = $"HARDWARECOMMUNICATIONRECORD:{value}";
			}
		}

		public SdcHardwareCommunicationRecord__Ref(Guid source) {
			this.AsString = $"HARDWARECOMMUNICATIONRECORD:{source}";
		}

		/// <summary>
		/// A new random GUID each call. default(SdcHardwareCommunicationRecord__Ref) skips it, and
		/// AsString is null.
		/// </summary>
		public SdcHardwareCommunicationRecord__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid { get => Guid.Parse(GuidString); }

		public string GuidString { get => AsString.Split(':').Last(); }

		public override string ToString() {
			return this.AsString;
		}

		/// <summary>
		/// Equal when the tails after the last colon match; the prefix plays no part.
		/// </summary>
		public static bool operator ==(SdcHardwareCommunicationRecord__Ref lhs, SdcHardwareCommunicationRecord__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcHardwareCommunicationRecord__Ref lhs, SdcHardwareCommunicationRecord__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcHardwareCommunicationRecord__Ref other) {
			return this.GuidString == other.GuidString;
		}

		public override bool Equals(object? obj) {
			if (obj is SdcHardwareCommunicationRecord__Ref am) {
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

		public static SdcHardwareCommunicationRecord__Ref Empty = new SdcHardwareCommunicationRecord__Ref(Guid.Empty);

		static public readonly Type TypeReferredTo = typeof(SdcHardwareCommunicationRecord);
	}
}
