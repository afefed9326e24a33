/*
 * Defines the reference value for statistical tolerance results, stored as a tag, a colon and a
 * GUID. The constructors add the tag only to bare text. Conversions to and from Sdc__Ref pass the
 * text through the string constructor. Equality and hashing compare only the GUID part, so two
 * references with different tags but the same GUID are equal.
 */
#pragma warning disable



using System;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.meas.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v3_0_0;
using BelleZa.SdcSchema.lanrefen.v2_0_0;
using BelleZa.SdcSchema.lanrefen.metr.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metil.v1_0_0;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

using Guid = System.Guid;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	// Struct for references
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcStatisticalToleranceResults__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcStatisticalToleranceResults__Ref : ISdc__Ref 
	{
		public const string Knuckle = "STATISTICALTOLERANCERESULTS";

		// Conversion to/from Sdc__Ref
		public static explicit operator SdcStatisticalToleranceResults__Ref(Sdc__Ref source)
			=> new(source.AsString);
		/// <summary>
		/// Both conversions rebuild from AsString, and since that text already holds a colon, it
		/// survives a round trip unchanged, tag included.
		/// </summary>
		public static implicit operator Sdc__Ref(SdcStatisticalToleranceResults__Ref source)
			=> new(source.AsString);

		public SdcStatisticalToleranceResults__Ref(string value)
		{
			// A colon means the text is kept as is, even when its tag belongs to another type.
			if (value.Contains(":"))
			{
				AsString = value;
				return;
			}
			AsString = Knuckle + ":" + value;
		}

		public SdcStatisticalToleranceResults__Ref(Guid source)
		{
			AsString = Knuckle + ":" + source.ToString();
		}

		public SdcStatisticalToleranceResults__Ref() : this(Guid.NewGuid())
		{
		}

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Equality, hashing and AsGuid all rest on this: for "STATISTICALTOLERANCERESULTS:g" it
		/// returns g.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static bool operator ==(SdcStatisticalToleranceResults__Ref lhs, SdcStatisticalToleranceResults__Ref rhs)
			=> lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcStatisticalToleranceResults__Ref lhs, SdcStatisticalToleranceResults__Ref rhs)
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcStatisticalToleranceResults__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) => obj is SdcStatisticalToleranceResults__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		/// <summary>
		/// Mutable static, so assigning to it changes the all-zero reference seen by every user.
		/// </summary>
		public static SdcStatisticalToleranceResults__Ref Empty = new SdcStatisticalToleranceResults__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(SdcStatisticalToleranceResults);
	}
}
