/*
 * A typed, immutable reference to a calibration, kept as "CALIBRATION:" plus an id. It converts to
 * and from the general Sdc__Ref. The constructors fix AsString once, and every other member
 * derives from it: GuidString takes the text after the last colon, and equality and hashing use
 * only that part.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
	[TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcCalibration__Ref>))]
	[JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
	public readonly struct SdcCalibration__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
		/// <summary>
		/// Same text as the prefix that the constructors write before the colon.
		/// </summary>
		public const string Knuckle = "CALIBRATION";

		/// <summary>
		/// The string constructor keeps the general reference's text whole when it contains a
		/// colon, so the prefix is not checked.
		/// </summary>
		static public explicit operator SdcCalibration__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcCalibration__Ref(source.AsString);
		static public implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcCalibration__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

		/// <summary>
		/// With a colon the value is taken as given, for example "X:abc" stays "X:abc". Without a
		/// colon the prefix is added, so "abc" becomes "CALIBRATION:abc".
		/// </summary>
		public SdcCalibration__Ref(string value) {
			if (value.Contains(":")) {
				this.AsString = value;
			} else {
				this.AsString = $"CALIBRATION:{value}";
			}
		}

		public SdcCalibration__Ref(Guid source) {
			this.AsString = $"CALIBRATION:{source}";
		}

		/// <summary>
		/// Each call makes a new random GUID. default(SdcCalibration__Ref) bypasses it and leaves
		/// AsString null.
		/// </summary>
		public SdcCalibration__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid { get => Guid.Parse(GuidString); }

		/// <summary>
		/// "CALIBRATION:abc" yields "abc"; with several colons, only the last segment is kept.
		/// </summary>
		public string GuidString { get => AsString.Split(':').Last(); }

		public override string ToString() {
			return this.AsString;
		}

		/// <summary>
		/// Prefixes are ignored: "CALIBRATION:g" equals "X:g" because both tails are "g".
		/// </summary>
		public static bool operator ==(SdcCalibration__Ref lhs, SdcCalibration__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcCalibration__Ref lhs, SdcCalibration__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcCalibration__Ref other) {
			return this.GuidString == other.GuidString;
		}

		public override bool Equals(object? obj) {
			if (obj is SdcCalibration__Ref am) {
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

		public static SdcCalibration__Ref Empty = new SdcCalibration__Ref(Guid.Empty);

		static public readonly Type TypeReferredTo = typeof(SdcCalibration);
	}
}
