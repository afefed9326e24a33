#pragma warning disable



using System;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.meas.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v3_0_0;
using BelleZa.SdcSchema.lanrefen.v2_0_0;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

using Guid = System.Guid;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
#if false // another copy of this interface: v1_0_0.cs is built
	/// <summary>
	/// A calculation step in a routine: a script run over input transforms to produce one output
	/// transform.
	/// </summary>
	public interface ISdcCalculate : ISdcMetILInstruction
	{
		List<string> BucketIds { get; set; }
		List<string> Features { get; set; }
		List<BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref> InputMetILTransforms { get; set; }
		string Script { get; set; }
		BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref OutputMetILTransform { get; set; }
		ISdcMatrix4 InverseNominal { get; set; }
		string DisplayName { get; set; }
		Dictionary<string, string> AdditionalParameters { get; set; }
		int? EstimatedExecutionTimeMilliseconds { get; set; }
	}
#endif

	// Class to instantiate ISdcCalculate
	[JsonObject]
	public class SdcCalculate: ISdcCalculate, ISdcMetILInstruction, ISdcSerializable, IRefable, ICloneable
	{
		/// <summary>
		/// Type tag written with JSON output to identify this type; changing it changes the saved
		/// form.
		/// </summary>
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.metil.instructions:Calculate-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "Calculate";

		/// <summary>
		/// Goes through the instruction reference's implicit conversion, so the text keeps the
		/// "CALCULATE:" tag prefix.
		/// </summary>
		[JsonIgnore]
		public Sdc__Ref Ref => (Sdc__Ref)MetILInstructionRef;

		/// <summary>
		/// Defaults to the all-zero GUID reference, so a new instance shares its identity with
		/// every other unassigned one until a reference is set.
		/// </summary>
		[JsonProperty("_id")]
		public SdcMetILInstruction__Ref MetILInstructionRef { get; set; } = SdcMetILInstruction__Ref.Empty;

		[JsonProperty("bucketIds", NullValueHandling = NullValueHandling.Ignore)]
		public List<string> BucketIds { get; set; } = new List<string>();

		[JsonProperty("features", NullValueHandling = NullValueHandling.Ignore)]
		public List<string> Features { get; set; } = new List<string>();

		[JsonProperty("inputMetILTransforms", NullValueHandling = NullValueHandling.Ignore)]
		public List<BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref> InputMetILTransforms { get; set; } = new List<BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref>();

		/// <summary>
		/// JsonRequired makes reading fail when "script" is absent; the empty default only covers
		/// objects built in code.
		/// </summary>
		[JsonProperty("script")]
		[JsonRequired]
		public string Script { get; set; } = "";

		[JsonProperty("outputMetILTransform")]
		[JsonRequired]
		public BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref OutputMetILTransform { get; set; } = BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0.SdcMetILTransform__Ref.Empty;

		[JsonProperty("additionalParameters")]
		public Dictionary<string, string> AdditionalParameters { get; set; } = new Dictionary<string, string>();

		public SdcCalculate()
		{
		}

		/// <summary>
		/// Lists and the dictionary are copied shallowly, so entries are shared but adding or
		/// removing does not touch the source. The matrix is cloned only when present. The _id
		/// reference is copied, so the clone keeps the source's identity.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcCalculate
			{
				MetILInstructionRef = MetILInstructionRef,
				BucketIds = BucketIds.ToList(),
				Features = Features.ToList(),
				InputMetILTransforms = InputMetILTransforms.ToList(),
				Script = Script,
				OutputMetILTransform = OutputMetILTransform,
				InverseNominal = InverseNominal != null ? (ISdcMatrix4)((ICloneable)InverseNominal).Clone() : null,
				DisplayName = DisplayName,
				AdditionalParameters = AdditionalParameters.ToDictionary(entry => entry.Key, entry => entry.Value),
				EstimatedExecutionTimeMilliseconds = EstimatedExecutionTimeMilliseconds,
			};
		}

		[JsonProperty("inverseNominal", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcMatrix4 InverseNominal { get; set; }

		[JsonProperty("displayName", NullValueHandling = NullValueHandling.Ignore)]
		public string DisplayName { get; set; }

		[JsonProperty("estimatedExecutionTimeMilliseconds", NullValueHandling = NullValueHandling.Ignore)]
		public int? EstimatedExecutionTimeMilliseconds { get; set; }

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}

	// Struct for references
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcCalculate__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcCalculate__Ref : ISdc__Ref 
	{
		/// <summary>
		/// Prefix put before a bare GUID, e.g. a GUID g becomes "CALCULATE:g".
		/// </summary>
		public const string Knuckle = "CALCULATE";

		// Conversion to/from SdcMetILInstruction__Ref
		public static explicit operator SdcCalculate__Ref(lanrefen.metr.metil.instructions.v1_0_0.SdcMetILInstruction__Ref source)
			=> new(source.AsString);
		public static implicit operator lanrefen.metr.metil.instructions.v1_0_0.SdcMetILInstruction__Ref(SdcCalculate__Ref source)
			=> new(source.AsString);

		// Conversion to/from Sdc__Ref
		public static explicit operator SdcCalculate__Ref(Sdc__Ref source)
			=> new(source.AsString);
		public static implicit operator Sdc__Ref(SdcCalculate__Ref source)
			=> new(source.AsString);

		public SdcCalculate__Ref(string value)
		{
			// Text that already holds a colon is kept as is, tag included, even when the tag
			// belongs to another type.
			if (value.Contains(":"))
			{
				AsString = value;
				return;
			}
			AsString = Knuckle + ":" + value;
		}

		public SdcCalculate__Ref(Guid source)
		{
			AsString = Knuckle + ":" + source.ToString();
		}

		/// <summary>
		/// A parameterless new gives a fresh random GUID, but default(SdcCalculate__Ref) leaves
		/// AsString null.
		/// </summary>
		public SdcCalculate__Ref() : this(Guid.NewGuid())
		{
		}

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Takes the text after the last colon, so "CALCULATE:g" and "OTHER:g" give the same
		/// GuidString.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() => AsString;

		/// <summary>
		/// Equality looks only at the GUID part, so references carrying different tags but the same
		/// GUID compare equal.
		/// </summary>
		public static bool operator ==(SdcCalculate__Ref lhs, SdcCalculate__Ref rhs)
			=> lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcCalculate__Ref lhs, SdcCalculate__Ref rhs)
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcCalculate__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) => obj is SdcCalculate__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		/// <summary>
		/// Not readonly, so assigning to it changes the default used by every new SdcCalculate.
		/// </summary>
		public static SdcCalculate__Ref Empty = new SdcCalculate__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(SdcCalculate);
	}
}
