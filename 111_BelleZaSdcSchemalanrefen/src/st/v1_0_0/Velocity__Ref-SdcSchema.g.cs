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
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcVelocity__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcVelocity__Ref : ISdc__Ref
	{
		public const string Knuckle = "VELOCITY";

		// Add explicit (and implicit) casting for ISdc__Ref, and other references with a base class that has a concrete Ref type
		public static explicit operator SdcVelocity__Ref(SdcSimpleMeasureAbstract__Ref source) => new SdcVelocity__Ref(source.AsString);
		public static implicit operator SdcSimpleMeasureAbstract__Ref(SdcVelocity__Ref source) => new SdcSimpleMeasureAbstract__Ref(source.AsString);

		public static explicit operator SdcVelocity__Ref(Sdc__Ref source) => new SdcVelocity__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcVelocity__Ref source) => new Sdc__Ref(source.AsString);

		public SdcVelocity__Ref(string value)
		{
			if (value.Contains(":"))
				this.AsString = value;
			else
				this.AsString = "VELOCITY" + ":" + value;
		}
		public SdcVelocity__Ref(Guid source) => AsString = "VELOCITY" + ":" + source.ToString();
		public SdcVelocity__Ref() : this(Guid.NewGuid()) { }
		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(this.GuidString);

		public string GuidString => this.AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static SdcVelocity__Ref Empty = new SdcVelocity__Ref(Guid.Empty);

		public static bool operator ==(SdcVelocity__Ref lhs, SdcVelocity__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcVelocity__Ref lhs, SdcVelocity__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcVelocity__Ref other) => this.GuidString == other.GuidString;

		public override bool Equals(object? obj)
		{
			if (obj is SdcVelocity__Ref other)
				return Equals(other);
			return false;
		}

		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}

		public static readonly Type TypeReferredTo = typeof(SdcVelocity);
	} // end struct SdcVelocity__Ref
}
