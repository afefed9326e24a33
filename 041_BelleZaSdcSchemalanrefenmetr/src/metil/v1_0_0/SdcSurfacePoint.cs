#pragma warning disable



using System;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.meas.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v3_0_0;
using BelleZa.SdcSchema.lanrefen.v2_0_0;
using BelleZa.SdcSchema.lanrefen.scan.v1_0_0;
using BelleZa.SdcSchema.lanrefen.scan.v2_0_0;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

using Guid = System.Guid;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0
{
#if false // another copy of this interface: ISdcSurfacePoint.cs is built
	/// <summary>
	/// A point on a surface with an optional normal and an optional integer tag.
	/// </summary>
	public interface ISdcSurfacePoint
	{
		ISdcVector3 Location { get; set; }
		ISdcVector3? Normal { get; set; }
		int? Tag { get; set; }
	}
#endif

	// Class to instantiate ISdcSurfacePoint
	[JsonObject]
	public class SdcSurfacePoint: ISdcSurfacePoint, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.metil:SurfacePoint-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "SurfacePoint";

		[JsonProperty("location")]
		[JsonRequired]
		public ISdcVector3 Location { get; set; } = new SdcVector3();

		public SdcSurfacePoint()
		{
		}

		/// <summary>
		/// Location must not be null here or the cast call throws; Normal is cloned only when
		/// present.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcSurfacePoint
			{
				Location = (ISdcVector3)((ICloneable)Location).Clone(),
				Normal = Normal != null ? (ISdcVector3)((ICloneable)Normal).Clone() : null,
				Tag = Tag,
			};
		}

		/// <summary>
		/// Omitted from JSON when null, so a point without a normal reads back with Normal null.
		/// </summary>
		[JsonProperty("normal", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcVector3 Normal { get; set; }

		/// <summary>
		/// Nullable, so "no tag" and a tag of 0 stay distinct.
		/// </summary>
		[JsonProperty("tag", NullValueHandling = NullValueHandling.Ignore)]
		public int? Tag { get; set; }

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}

	// Struct for references
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSurfacePoint__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcSurfacePoint__Ref : ISdc__Ref 
	{
		/// <summary>
		/// Prefix put before a bare GUID in the reference text.
		/// </summary>
		public const string Knuckle = "SURFACEPOINT";

		// Conversion to/from Sdc__Ref
		public static explicit operator SdcSurfacePoint__Ref(Sdc__Ref source)
			=> new(source.AsString);
		public static implicit operator Sdc__Ref(SdcSurfacePoint__Ref source)
			=> new(source.AsString);

		public SdcSurfacePoint__Ref(string value)
		{
			if (value.Contains(":"))
			{
				AsString = value;
				return;
			}
			AsString = Knuckle + ":" + value;
		}

		public SdcSurfacePoint__Ref(Guid source)
		{
			AsString = Knuckle + ":" + source.ToString();
		}

		public SdcSurfacePoint__Ref() : this(Guid.NewGuid())
		{
		}

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Split on ':' and take the last part, e.g. "SURFACEPOINT:g" gives g.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static bool operator ==(SdcSurfacePoint__Ref lhs, SdcSurfacePoint__Ref rhs)
			=> lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcSurfacePoint__Ref lhs, SdcSurfacePoint__Ref rhs)
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcSurfacePoint__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) => obj is SdcSurfacePoint__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		/// <summary>
		/// Mutable static all-zero reference shared by every user.
		/// </summary>
		public static SdcSurfacePoint__Ref Empty = new SdcSurfacePoint__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(SdcSurfacePoint);
	}
}
