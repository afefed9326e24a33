using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using System;
using System.ComponentModel;
using System.Linq;

#pragma warning disable CS1591
#pragma warning disable CS8618

namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcVolume__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcVolume__Ref : ISdc__Ref
	{
		public const string Knuckle = "VOLUME";

		// Add explicit (and implicit) casting for ISdc__Ref, and other references with a base class that has a concrete Ref type
		public static explicit operator SdcVolume__Ref(SdcSimpleMeasureAbstract__Ref source) => new SdcVolume__Ref(source.AsString);
		public static implicit operator SdcSimpleMeasureAbstract__Ref(SdcVolume__Ref source) => new SdcSimpleMeasureAbstract__Ref(source.AsString);

		public static explicit operator SdcVolume__Ref(Sdc__Ref source) => new SdcVolume__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcVolume__Ref source) => new Sdc__Ref(source.AsString);

		public SdcVolume__Ref(string value)
		{
			if (value.Contains(":"))
				this.AsString = value;
			else
				this.AsString = "VOLUME" + ":" + value;
		}
		public SdcVolume__Ref(Guid source) => AsString = "VOLUME" + ":" + source.ToString();
		public SdcVolume__Ref() : this(Guid.NewGuid()) { }
		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(this.GuidString);

		public string GuidString => this.AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static SdcVolume__Ref Empty = new SdcVolume__Ref(Guid.Empty);

		public static bool operator ==(SdcVolume__Ref lhs, SdcVolume__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcVolume__Ref lhs, SdcVolume__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcVolume__Ref other) => this.GuidString == other.GuidString;

		public override bool Equals(object? obj)
		{
			if (obj is SdcVolume__Ref other)
				return Equals(other);
			return false;
		}

		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}

		public static readonly Type TypeReferredTo = typeof(SdcVolume);
	} // end struct SdcVolume__Ref
}
