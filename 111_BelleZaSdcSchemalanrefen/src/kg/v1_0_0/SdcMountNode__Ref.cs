/*
 * Stores a mount node id as "MOUNTNODE:" plus a GUID string. It converts implicitly up to
 * SdcNode__Ref and Sdc__Ref and explicitly back, each conversion passing AsString along. Equality
 * and hashing use only the last colon-separated segment.
 */
using System;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMountNode__Ref>)), JsonConverter(typeof(SdcReferenceJsonConverter))]
		public readonly struct SdcMountNode__Ref : ISdc__Ref
	{
		public const string Knuckle = "MOUNTNODE";

		/// <summary>
		/// A node reference cast here keeps its own prefix, since the string constructor stores
		/// colon-bearing text as given.
		/// </summary>
		public static explicit operator SdcMountNode__Ref(SdcNode__Ref source)
		{
			return new SdcMountNode__Ref(source.AsString);
		}

		public static implicit operator SdcNode__Ref(SdcMountNode__Ref source)
		{
			return new SdcNode__Ref(source.AsString);
		}

		public static explicit operator SdcMountNode__Ref(lanrefen.generated.Sdc__Ref source)
		{
			return new SdcMountNode__Ref(source.AsString);
		}

		public static implicit operator lanrefen.generated.Sdc__Ref(SdcMountNode__Ref source)
		{
			return new lanrefen.generated.Sdc__Ref(source.AsString);
		}

		public SdcMountNode__Ref(string value)
		{
			// Contains(':') throws on null; a bare "m7" becomes "MOUNTNODE:m7".
			if (value.Contains(':'))
			{
				this.AsString = value;
				return;
			}
			this.AsString = "MOUNTNODE:" + value;
		}

		public SdcMountNode__Ref(Guid source)
		{
			this.AsString = "MOUNTNODE:" + source.ToString();
		}

		public SdcMountNode__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		/// <summary>
		/// Throws FormatException when the last segment is not GUID text, as with "MOUNTNODE:m7".
		/// </summary>
		[JsonIgnore]
		public Guid AsGuid { get { return Guid.Parse(GuidString); } }

		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString()
		{
			return this.AsString;
		}

		public static bool operator ==(SdcMountNode__Ref lhs, SdcMountNode__Ref rhs)
		{
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcMountNode__Ref lhs, SdcMountNode__Ref rhs)
		{
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcMountNode__Ref other)
		{
			return this.GuidString == other.GuidString;
		}

		/// <summary>
		/// Only a boxed SdcMountNode__Ref can match; an SdcNode__Ref with the same GUID returns
		/// false.
		/// </summary>
		public override bool Equals(Object? obj)
		{
			if (obj is SdcMountNode__Ref)
			{
				var other = (SdcMountNode__Ref)obj;
				return this.Equals(other);
			}
			return false;
		}

		public override int GetHashCode()
		{
			return this.GuidString.GetHashCode();
		}

		/// <summary>
		/// Shared instance built from Guid.Empty with this type's prefix.
		/// </summary>
		public static SdcMountNode__Ref Empty = new SdcMountNode__Ref(Guid.Empty);
		public static readonly Type TypeReferredTo = typeof(SdcMountNode);
	}
}
