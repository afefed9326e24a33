using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using System;
using System.ComponentModel;
using System.Linq;

#pragma warning disable CS1591
#pragma warning disable CS8618

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcAngularMeasureNode__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcAngularMeasureNode__Ref : ISdc__Ref
	{
		public const string Knuckle = "ANGULARMEASURENODE";

		// Add explicit (and implicit) casting for ISdc__Ref, and other references with a base class that has a concrete Ref type
		public static explicit operator SdcAngularMeasureNode__Ref(SdcMeasureNode__Ref source) => new SdcAngularMeasureNode__Ref(source.AsString);
		public static implicit operator SdcMeasureNode__Ref(SdcAngularMeasureNode__Ref source) => new SdcMeasureNode__Ref(source.AsString);

		public static explicit operator SdcAngularMeasureNode__Ref(SdcNode__Ref source) => new SdcAngularMeasureNode__Ref(source.AsString);
		public static implicit operator SdcNode__Ref(SdcAngularMeasureNode__Ref source) => new SdcNode__Ref(source.AsString);

		public static explicit operator SdcAngularMeasureNode__Ref(Sdc__Ref source) => new SdcAngularMeasureNode__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcAngularMeasureNode__Ref source) => new Sdc__Ref(source.AsString);

		public SdcAngularMeasureNode__Ref(string value)
		{
			if (value.Contains(":"))
				this.AsString = value;
			else
				this.AsString = "ANGULARMEASURENODE" + ":" + value;
		}
		public SdcAngularMeasureNode__Ref(Guid source) => AsString = "ANGULARMEASURENODE" + ":" + source.ToString();
		public SdcAngularMeasureNode__Ref() : this(Guid.NewGuid()) { }
		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(this.GuidString);

		public string GuidString => this.AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static SdcAngularMeasureNode__Ref Empty = new SdcAngularMeasureNode__Ref(Guid.Empty);

		public static bool operator ==(SdcAngularMeasureNode__Ref lhs, SdcAngularMeasureNode__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcAngularMeasureNode__Ref lhs, SdcAngularMeasureNode__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcAngularMeasureNode__Ref other) => this.GuidString == other.GuidString;

		public override bool Equals(object? obj)
		{
			if (obj is SdcAngularMeasureNode__Ref other)
				return Equals(other);
			return false;
		}

		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}

		public static readonly Type TypeReferredTo = typeof(SdcAngularMeasureNode);
	} // end struct SdcAngularMeasureNode__Ref
}
