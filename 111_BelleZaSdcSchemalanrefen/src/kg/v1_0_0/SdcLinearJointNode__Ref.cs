/*
 * Identifies a linear joint node by a "LINEARJOINTNODE:"-prefixed GUID string. It widens
 * implicitly to the joint-node-base, node and generic reference structs, with explicit casts back.
 * Each conversion only hands AsString to the other struct's string constructor. Because that
 * constructor keeps any string containing a colon, a node reference cast to this type keeps its
 * original prefix. Comparisons still work, since equality and hashing use only the segment after
 * the last colon.
 */
using System;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcLinearJointNode__Ref>)), JsonConverter(typeof(SdcReferenceJsonConverter))]
		public readonly struct SdcLinearJointNode__Ref : ISdc__Ref
	{
		public const string Knuckle = "LINEARJOINTNODE";

		public static explicit operator SdcLinearJointNode__Ref(SdcJointNodeBase__Ref source)
		{
			return new SdcLinearJointNode__Ref(source.AsString);
		}

		public static implicit operator SdcJointNodeBase__Ref(SdcLinearJointNode__Ref source)
		{
			return new SdcJointNodeBase__Ref(source.AsString);
		}

		public static explicit operator SdcLinearJointNode__Ref(SdcNode__Ref source)
		{
			return new SdcLinearJointNode__Ref(source.AsString);
		}

		public static implicit operator SdcNode__Ref(SdcLinearJointNode__Ref source)
		{
			return new SdcNode__Ref(source.AsString);
		}

		public static explicit operator SdcLinearJointNode__Ref(lanrefen.generated.Sdc__Ref source)
		{
			return new SdcLinearJointNode__Ref(source.AsString);
		}

		public static implicit operator lanrefen.generated.Sdc__Ref(SdcLinearJointNode__Ref source)
		{
			return new lanrefen.generated.Sdc__Ref(source.AsString);
		}

		public SdcLinearJointNode__Ref(string value)
		{
			if (value.Contains(':'))
			{
				this.AsString = value;
				return;
			}
			this.AsString = "LINEARJOINTNODE:" + value;
		}

		public SdcLinearJointNode__Ref(Guid source)
		{
			this.AsString = "LINEARJOINTNODE:" + source.ToString();
		}

		/// <summary>
		/// Each call produces a new random GUID; default(SdcLinearJointNode__Ref) skips this
		/// constructor and leaves AsString null.
		/// </summary>
		public SdcLinearJointNode__Ref() : this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid { get { return Guid.Parse(GuidString); } }

		public string GuidString { get { return AsString.Split(':').Last(); } }

		public override string ToString()
		{
			return this.AsString;
		}

		/// <summary>
		/// Compares only GuidString, so "NODE:x" cast to this type equals "LINEARJOINTNODE:x".
		/// </summary>
		public static bool operator ==(SdcLinearJointNode__Ref lhs, SdcLinearJointNode__Ref rhs)
		{
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator !=(SdcLinearJointNode__Ref lhs, SdcLinearJointNode__Ref rhs)
		{
			return lhs.GuidString != rhs.GuidString;
		}

		public bool Equals(SdcLinearJointNode__Ref other)
		{
			return this.GuidString == other.GuidString;
		}

		public override bool Equals(Object? obj)
		{
			if (obj is SdcLinearJointNode__Ref)
			{
				var other = (SdcLinearJointNode__Ref)obj;
				return this.Equals(other);
			}
			return false;
		}

		public override int GetHashCode()
		{
			return this.GuidString.GetHashCode();
		}

		/// <summary>
		/// Built from Guid.Empty through the Guid constructor, so it carries this type's prefix.
		/// </summary>
		public static SdcLinearJointNode__Ref Empty = new SdcLinearJointNode__Ref(Guid.Empty);
		/// <summary>
		/// The node class this reference points at.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(SdcLinearJointNode);
	}
}
