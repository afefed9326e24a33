/*
 * Wraps a reference to a plus-minus distance tolerance result as a prefixed string such as
 * PLUSMINUSDISTANCETOLERANCERESULT:<guid>. The constructors build that string and AsString holds
 * it. GuidString and AsGuid read back the part after the last colon. The operators, Equals and
 * GetHashCode compare or hash only that part, so the prefix has no part in identity.
 */
using System;
using System.Linq;
using System.ComponentModel;
using JsonSubTypes;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPlusMinusDistanceToleranceResult__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPlusMinusDistanceToleranceResult__Ref : ISdc__Ref
	{
		public static explicit operator SdcPlusMinusDistanceToleranceResult__Ref(Sdc__Ref source)
			=> new SdcPlusMinusDistanceToleranceResult__Ref(source.AsString);

		public static implicit operator Sdc__Ref(SdcPlusMinusDistanceToleranceResult__Ref source)
			=> new Sdc__Ref(source.AsString);

		public SdcPlusMinusDistanceToleranceResult__Ref(string value)
		{
			// If the text has any colon it is kept as given, even with another prefix. Otherwise
			// the prefix is added, so "abc" becomes "PLUSMINUSDISTANCETOLERANCERESULT:abc". A null
			// value throws at Contains.
			if(value.Contains(":")) AsString = value;
			else AsString = Knuckle + ":" + value;
		}

		public SdcPlusMinusDistanceToleranceResult__Ref(Guid source)
			=> AsString = Knuckle + ":" + source.ToString();

		/// <summary>
		/// Calling new with no arguments builds a reference to a new random GUID.
		/// </summary>
		public SdcPlusMinusDistanceToleranceResult__Ref()
			: this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Takes the segment after the last colon, so "A:B:c" gives "c". A string with no colon is
		/// returned whole.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();



		public override string ToString() => AsString;

		public static bool operator == (SdcPlusMinusDistanceToleranceResult__Ref lhs, SdcPlusMinusDistanceToleranceResult__Ref rhs)
			=> lhs.GuidString == rhs.GuidString;


		public static bool operator != (SdcPlusMinusDistanceToleranceResult__Ref lhs, SdcPlusMinusDistanceToleranceResult__Ref rhs)
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcPlusMinusDistanceToleranceResult__Ref other)
			=> GuidString == other.GuidString;

		public override bool Equals(object? obj)
		{
			if(obj is SdcPlusMinusDistanceToleranceResult__Ref)
			{
				var asThis = (SdcPlusMinusDistanceToleranceResult__Ref)obj;
				return Equals(asThis);
			}

			return false;
		}

		/// <summary>
		/// Hashes the text after the last colon only, like equality.
		/// </summary>
		public override int GetHashCode()
			=> GuidString.GetHashCode();

		public static readonly Type TypeReferredTo = typeof(SdcPlusMinusDistanceToleranceResult);

		public const string Knuckle = "PLUSMINUSDISTANCETOLERANCERESULT";

		public static SdcPlusMinusDistanceToleranceResult__Ref Empty = new SdcPlusMinusDistanceToleranceResult__Ref(Guid.Empty);
	}
}
