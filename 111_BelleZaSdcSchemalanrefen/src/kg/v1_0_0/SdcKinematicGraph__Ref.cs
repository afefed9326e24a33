/*
 * Holds a kinematic-graph id as "KINEMATICGRAPH:" plus a GUID string, convertible to and from the
 * generic Sdc__Ref by handing over AsString. GuidString, AsGuid, the equality operators and
 * GetHashCode all read the text after the last colon of AsString. The prefix plays no part in
 * comparisons.
 */
using System;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcKinematicGraph__Ref>)), JsonConverter(typeof(SdcReferenceJsonConverter))]
		public readonly struct SdcKinematicGraph__Ref : ISdc__Ref
	{
		public const string Knuckle = "KINEMATICGRAPH";

		public static explicit operator SdcKinematicGraph__Ref(lanrefen.generated.Sdc__Ref source)
		{
			return new SdcKinematicGraph__Ref(source.AsString);
		}

		public static implicit operator lanrefen.generated.Sdc__Ref(SdcKinematicGraph__Ref source)
		{
			return new lanrefen.generated.Sdc__Ref(source.AsString);
		}

		public SdcKinematicGraph__Ref(string value)
		{
			// A string already holding a colon is stored as given, whatever its prefix; otherwise
			// "g1" becomes "KINEMATICGRAPH:g1".
			if (value.Contains(':'))
			{
				this.AsString = value;
				return;
			}
			this.AsString = "KINEMATICGRAPH:" + value;
		}

		public SdcKinematicGraph__Ref(Guid source)
		{
			this.AsString = "KINEMATICGRAPH:" + source.ToString();
		}

		public SdcKinematicGraph__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid { get { return Guid.Parse(GuidString); } }

		/// <summary>
		/// Splits on every colon and takes the last piece. Comparisons use ordinal string equality,
		/// so "ABC" and "abc" GUID text compare unequal.
		/// </summary>
		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString()
		{
			return this.AsString;
		}

		public static bool operator ==(SdcKinematicGraph__Ref lhs, SdcKinematicGraph__Ref rhs)
		{
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcKinematicGraph__Ref lhs, SdcKinematicGraph__Ref rhs)
		{
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcKinematicGraph__Ref other)
		{
			return this.GuidString == other.GuidString;
		}

		public override bool Equals(Object? obj)
		{
			if (obj is SdcKinematicGraph__Ref)
			{
				var other = (SdcKinematicGraph__Ref)obj;
				return this.Equals(other);
			}
			return false;
		}

		public override int GetHashCode()
		{
			// Hashes the same segment that Equals compares, which keeps dictionary lookups
			// consistent with equality.
			return this.GuidString.GetHashCode();
		}

		public static SdcKinematicGraph__Ref Empty = new SdcKinematicGraph__Ref(Guid.Empty);
		public static readonly Type TypeReferredTo = typeof(SdcKinematicGraph);
	}
}
