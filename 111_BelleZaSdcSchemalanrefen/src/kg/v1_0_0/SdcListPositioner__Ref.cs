/*
 * Names a list positioner with "LISTPOSITIONER:" followed by a GUID string. It converts implicitly
 * to SdcPositionerBase__Ref and Sdc__Ref and explicitly back from them. Conversions pass AsString
 * to the target's string constructor, and here a colon in that string means it is kept verbatim.
 * Identity is the text after the last colon, which drives ==, !=, Equals and GetHashCode.
 */
using System;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcListPositioner__Ref>)), JsonConverter(typeof(SdcReferenceJsonConverter))]
		public readonly struct SdcListPositioner__Ref : ISdc__Ref
	{
		public const string Knuckle = "LISTPOSITIONER";

		/// <summary>
		/// Downcasts from the base positioner reference; the result's AsString is the source's
		/// string unchanged when it holds a colon.
		/// </summary>
		public static explicit operator SdcListPositioner__Ref(SdcPositionerBase__Ref source)
		{
			return new SdcListPositioner__Ref(source.AsString);
		}

		public static implicit operator SdcPositionerBase__Ref(SdcListPositioner__Ref source)
		{
			return new SdcPositionerBase__Ref(source.AsString);
		}

		public static explicit operator SdcListPositioner__Ref(lanrefen.generated.Sdc__Ref source)
		{
			return new SdcListPositioner__Ref(source.AsString);
		}

		public static implicit operator lanrefen.generated.Sdc__Ref(SdcListPositioner__Ref source)
		{
			return new lanrefen.generated.Sdc__Ref(source.AsString);
		}

		public SdcListPositioner__Ref(string value)
		{
			if (value.Contains(':'))
			{
				this.AsString = value;
				return;
			}
			this.AsString = "LISTPOSITIONER:" + value;
		}

		public SdcListPositioner__Ref(Guid source)
		{
			// Formats the GUID in its default hyphenated form, which Guid.Parse in AsGuid reads
			// back.
			this.AsString = "LISTPOSITIONER:" + source.ToString();
		}

		public SdcListPositioner__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid { get { return Guid.Parse(GuidString); } }

		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString()
		{
			return this.AsString;
		}

		public static bool operator ==(SdcListPositioner__Ref lhs, SdcListPositioner__Ref rhs)
		{
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcListPositioner__Ref lhs, SdcListPositioner__Ref rhs)
		{
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcListPositioner__Ref other)
		{
			return this.GuidString == other.GuidString;
		}

		/// <summary>
		/// Boxed values of any other type, including other reference structs with the same GUID,
		/// return false here.
		/// </summary>
		public override bool Equals(Object? obj)
		{
			if (obj is SdcListPositioner__Ref)
			{
				var other = (SdcListPositioner__Ref)obj;
				return this.Equals(other);
			}
			return false;
		}

		public override int GetHashCode()
		{
			return this.GuidString.GetHashCode();
		}

		public static SdcListPositioner__Ref Empty = new SdcListPositioner__Ref(Guid.Empty);
		public static readonly Type TypeReferredTo = typeof(SdcListPositioner);
	}
}
