/*
 * A typed, immutable reference to a configuration value, kept as text of the form prefix, colon,
 * id. The constructors produce AsString. GuidString splits it on colons and keeps the last piece,
 * and equality, hashing and AsGuid all work on that piece alone. The implicit and explicit
 * operators pass the full text across to and from the general Sdc__Ref.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
	[TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcConfigurationValue__Ref>))]
	[JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
	public readonly struct SdcConfigurationValue__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
		public const string Knuckle = "CONFIGURATIONVALUE";

		static public explicit operator SdcConfigurationValue__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcConfigurationValue__Ref(source.AsString);
		static public implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcConfigurationValue__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

		/// <summary>
		/// A colon anywhere means the text is stored unchanged. Otherwise "abc" becomes
		/// "CONFIGURATIONVALUE:abc". A null value throws on Contains.
		/// </summary>
		public SdcConfigurationValue__Ref(string value) {
			if (value.Contains(":")) {
				this.AsString = value;
			} else {
				this.AsString = $"CONFIGURATIONVALUE:{value}";
			}
		}

		public SdcConfigurationValue__Ref(Guid source) {
			this.AsString = $"CONFIGURATIONVALUE:{source}";
		}

		/// <summary>
		/// A fresh random GUID on every call. A default-valued struct does not run this and has a
		/// null AsString.
		/// </summary>
		public SdcConfigurationValue__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid { get => Guid.Parse(GuidString); }

		public string GuidString { get => AsString.Split(':').Last(); }

		public override string ToString() {
			return this.AsString;
		}

		public static bool operator ==(SdcConfigurationValue__Ref lhs, SdcConfigurationValue__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcConfigurationValue__Ref lhs, SdcConfigurationValue__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcConfigurationValue__Ref other) {
			return this.GuidString == other.GuidString;
		}

		/// <summary>
		/// Only a boxed SdcConfigurationValue__Ref can match. Another reference type with the same
		/// tail returns false here.
		/// </summary>
		public override bool Equals(object? obj) {
			if (obj is SdcConfigurationValue__Ref am) {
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
		/// Built once from Guid.Empty and used as the default for properties of this type, such as
		/// ConfigurationValueRef.
		/// </summary>
		public static SdcConfigurationValue__Ref Empty = new SdcConfigurationValue__Ref(Guid.Empty);

		static public readonly Type TypeReferredTo = typeof(SdcConfigurationValue);
	}
}
