using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using System;
using System.ComponentModel;
using System.Linq;

#pragma warning disable CS1591
#pragma warning disable CS8618

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcAnchorPoint__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcAnchorPoint__Ref : ISdc__Ref
	{
		public const string Knuckle = "ANCHORPOINT";

		// Add explicit (and implicit) casting for ISdc__Ref, and other references with a base class that has a concrete Ref type
		public static explicit operator SdcAnchorPoint__Ref(Sdc__Ref source) => new SdcAnchorPoint__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcAnchorPoint__Ref source) => new Sdc__Ref(source.AsString);

		public SdcAnchorPoint__Ref(string value)
		{
			if (value.Contains(":"))
				this.AsString = value;
			else
				this.AsString = "ANCHORPOINT" + ":" + value;
		}
		public SdcAnchorPoint__Ref(Guid source) => AsString = "ANCHORPOINT" + ":" + source.ToString();
		public SdcAnchorPoint__Ref() : this(Guid.NewGuid()) { }
		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(this.GuidString);

		public string GuidString => this.AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static SdcAnchorPoint__Ref Empty = new SdcAnchorPoint__Ref(Guid.Empty);

		public static bool operator ==(SdcAnchorPoint__Ref lhs, SdcAnchorPoint__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcAnchorPoint__Ref lhs, SdcAnchorPoint__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcAnchorPoint__Ref other) => this.GuidString == other.GuidString;

		public override bool Equals(object? obj)
		{
			if (obj is SdcAnchorPoint__Ref other)
				return Equals(other);
			return false;
		}

		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}

		public static readonly Type TypeReferredTo = typeof(SdcAnchorPoint);
	} // end struct SdcAnchorPoint__Ref
}
