/*
 * Wraps a kinematic-graph-reference id as a prefixed string, "KINEMATICGRAPHREFERENCE:" followed
 * by a GUID. It converts to and from the business-entity and generic reference structs by passing
 * AsString through. Every constructor sets AsString, and GuidString, AsGuid, equality and hashing
 * all take the text after its last colon. The prefix therefore plays no part in comparisons: two
 * references match when their final segments are the same string.
 */
using System;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
	/// <summary>
	/// Newtonsoft.Json serializes this struct through SdcReferenceJsonConverter, and TypeDescriptor
	/// lookups get SdcReferenceTypeConverter.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcKinematicGraphReference__Ref>)), JsonConverter(typeof(SdcReferenceJsonConverter))]
		public readonly struct SdcKinematicGraphReference__Ref : ISdc__Ref
	{
		/// <summary>
		/// This is the prefix the constructors write; their string literals must match this value.
		/// </summary>
		public const string Knuckle = "KINEMATICGRAPHREFERENCE";

		/// <summary>
		/// The source's AsString is kept whole when it contains a colon, so the result carries the
		/// source's prefix rather than this one.
		/// </summary>
		public static explicit operator SdcKinematicGraphReference__Ref(lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source)
		{
			return new SdcKinematicGraphReference__Ref(source.AsString);
		}

		public static implicit operator lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcKinematicGraphReference__Ref source)
		{
			return new lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);
		}

		public static explicit operator SdcKinematicGraphReference__Ref(lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source)
		{
			return new SdcKinematicGraphReference__Ref(source.AsString);
		}

		public static implicit operator lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcKinematicGraphReference__Ref source)
		{
			return new lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);
		}

		public static explicit operator SdcKinematicGraphReference__Ref(lanrefen.generated.Sdc__Ref source)
		{
			return new SdcKinematicGraphReference__Ref(source.AsString);
		}

		public static implicit operator lanrefen.generated.Sdc__Ref(SdcKinematicGraphReference__Ref source)
		{
			return new lanrefen.generated.Sdc__Ref(source.AsString);
		}

		public SdcKinematicGraphReference__Ref(string value)
		{
			// Any colon keeps the text unchanged, even one from another type's prefix, while a
			// bare value gets this type's prefix, so "abc" becomes "KINEMATICGRAPHREFERENCE:abc".
			// A null value throws on Contains.
			if (value.Contains(':'))
			{
				this.AsString = value;
				return;
			}
			this.AsString = "KINEMATICGRAPHREFERENCE:" + value;
		}

		public SdcKinematicGraphReference__Ref(Guid source)
		{
			this.AsString = "KINEMATICGRAPHREFERENCE:" + source.ToString();
		}

		/// <summary>
		/// default(SdcKinematicGraphReference__Ref) does not run this constructor and leaves
		/// AsString null.
		/// </summary>
		public SdcKinematicGraphReference__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		/// <summary>
		/// Guid.Parse throws FormatException when the last segment is not GUID text.
		/// </summary>
		[JsonIgnore]
		public Guid AsGuid { get { return Guid.Parse(GuidString); } }

		/// <summary>
		/// Takes the last colon-separated segment, so "A:B:c1" gives "c1", and a string with no
		/// colon comes back whole.
		/// </summary>
		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString()
		{
			return this.AsString;
		}

		public static bool operator ==(SdcKinematicGraphReference__Ref lhs, SdcKinematicGraphReference__Ref rhs)
		{
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcKinematicGraphReference__Ref lhs, SdcKinematicGraphReference__Ref rhs)
		{
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcKinematicGraphReference__Ref other)
		{
			return this.GuidString == other.GuidString;
		}

		public override bool Equals(Object? obj)
		{
			if (obj is SdcKinematicGraphReference__Ref)
			{
				var other = (SdcKinematicGraphReference__Ref)obj;
				return this.Equals(other);
			}
			return false;
		}

		public override int GetHashCode()
		{
			return this.GuidString.GetHashCode();
		}

		public static SdcKinematicGraphReference__Ref Empty = new SdcKinematicGraphReference__Ref(Guid.Empty);
		public static readonly Type TypeReferredTo = typeof(SdcKinematicGraphReference);
	}
}
