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
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcTime__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcTime__Ref : ISdc__Ref
	{
		public const string Knuckle = "TIME";

		// Add explicit (and implicit) casting for ISdc__Ref, and other references with a base class that has a concrete Ref type
		public static explicit operator SdcTime__Ref(SdcSimpleMeasureAbstract__Ref source) => new SdcTime__Ref(source.AsString);
		public static implicit operator SdcSimpleMeasureAbstract__Ref(SdcTime__Ref source) => new SdcSimpleMeasureAbstract__Ref(source.AsString);

		public static explicit operator SdcTime__Ref(Sdc__Ref source) => new SdcTime__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcTime__Ref source) => new Sdc__Ref(source.AsString);

		public SdcTime__Ref(string value)
		{
			if (value.Contains(":"))
				this.AsString = value;
			else
				this.AsString = "TIME" + ":" + value;
		}
		public SdcTime__Ref(Guid source) => AsString = "TIME" + ":" + source.ToString();
		public SdcTime__Ref() : this(Guid.NewGuid()) { }
		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(this.GuidString);

		public string GuidString => this.AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static SdcTime__Ref Empty = new SdcTime__Ref(Guid.Empty);

		public static bool operator ==(SdcTime__Ref lhs, SdcTime__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcTime__Ref lhs, SdcTime__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcTime__Ref other) => this.GuidString == other.GuidString;

		public override bool Equals(object? obj)
		{
			if (obj is SdcTime__Ref other)
				return Equals(other);
			return false;
		}

		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}

		public static readonly Type TypeReferredTo = typeof(SdcTime);
	} // end struct SdcTime__Ref
}
