/*
 * Holds a data-free MetIL transform object and the reference value that points to one. The class
 * has no fields, so cloning and JSON carry only its type tag. The reference struct stores text
 * made of a tag, a colon and a GUID, and its equality, hashing and GUID parsing read only the part
 * after the last colon.
 */
#pragma warning disable



using System;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.meas.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v3_0_0;
using BelleZa.SdcSchema.lanrefen.v2_0_0;
using BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

using Guid = System.Guid;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0
{
	public interface ISdcMetILTransform
	{
	}

	// Class to instantiate ISdcMetILTransform
	[JsonObject]
	public class SdcMetILTransform: ISdcMetILTransform, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.metil:MetILTransform-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "MetILTransform";

		public SdcMetILTransform()
		{
		}

		public virtual object Clone()
		{
			// With no state to copy, a new empty instance is a complete clone.
			return new SdcMetILTransform();
		}

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}

	// Struct for references
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMetILTransform__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcMetILTransform__Ref : ISdc__Ref 
	{
		public const string Knuckle = "METILTRANSFORM";

		// Conversion to/from Sdc__Ref
		public static explicit operator SdcMetILTransform__Ref(Sdc__Ref source)
			=> new(source.AsString);
		public static implicit operator Sdc__Ref(SdcMetILTransform__Ref source)
			=> new(source.AsString);

		public SdcMetILTransform__Ref(string value)
		{
			// Text holding a colon is taken as already tagged and kept whole, so "X:g" stays
			// "X:g", while a bare "g" becomes "METILTRANSFORM:g".
			if (value.Contains(":"))
			{
				AsString = value;
				return;
			}
			AsString = Knuckle + ":" + value;
		}

		public SdcMetILTransform__Ref(Guid source)
		{
			AsString = Knuckle + ":" + source.ToString();
		}

		/// <summary>
		/// A parameterless new gets a fresh random GUID, but default(SdcMetILTransform__Ref) leaves
		/// AsString null, and GuidString then throws.
		/// </summary>
		public SdcMetILTransform__Ref() : this(Guid.NewGuid())
		{
		}

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Takes the text after the last colon, e.g. "METILTRANSFORM:g" gives g; AsGuid fails when
		/// that part is not a GUID.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static bool operator ==(SdcMetILTransform__Ref lhs, SdcMetILTransform__Ref rhs)
			=> lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcMetILTransform__Ref lhs, SdcMetILTransform__Ref rhs)
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcMetILTransform__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) => obj is SdcMetILTransform__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		/// <summary>
		/// Not readonly, so assigning to it changes what every later read of Empty returns.
		/// </summary>
		public static SdcMetILTransform__Ref Empty = new SdcMetILTransform__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(SdcMetILTransform);
	}
}
