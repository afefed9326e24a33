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

namespace BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0
{
#if false // another copy of this interface: ISdcMetILRoutine.cs is built
	/// <summary>
	/// A named routine tied to a machine assembly, holding ordered instructions and a trace log.
	/// </summary>
	public interface ISdcMetILRoutine
	{
		string Name { get; set; }
		BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref MachineAssembly { get; set; }
		ISdcDateTime CreationTime { get; set; }
		List<BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0.ISdcMetILInstruction> Instructions { get; set; }
		List<ISdcMetILTrace> TraceLog { get; set; }
	}
#endif

	// Class to instantiate ISdcMetILRoutine
	[JsonObject]
	public class SdcMetILRoutine: ISdcMetILRoutine, ISdcSerializable, IRefable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.metil:MetILRoutine-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "MetILRoutine";

		[JsonIgnore]
		public Sdc__Ref Ref => (Sdc__Ref)MetILRoutineRef;

		/// <summary>
		/// Starts as the empty reference, so routines read from JSON without "_id" all share the
		/// all-zero GUID.
		/// </summary>
		[JsonProperty("_id")]
		public SdcMetILRoutine__Ref MetILRoutineRef { get; set; } = SdcMetILRoutine__Ref.Empty;

		[JsonProperty("name")]
		[JsonRequired]
		public string Name { get; set; } = "";

		[JsonProperty("machineAssembly")]
		[JsonRequired]
		public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref MachineAssembly { get; set; } = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachineAssembly__Ref.Empty;

		/// <summary>
		/// The default is a fresh date/time object, not the current time; JSON must supply the
		/// value.
		/// </summary>
		[JsonProperty("creationTime")]
		[JsonRequired]
		public ISdcDateTime CreationTime { get; set; } = new SdcDateTime();

		/// <summary>
		/// Order matters here because the list holds the routine's instructions in sequence; Clone
		/// keeps that order.
		/// </summary>
		[JsonProperty("instructions", NullValueHandling = NullValueHandling.Ignore)]
		public List<BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0.ISdcMetILInstruction> Instructions { get; set; } = new List<BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0.ISdcMetILInstruction>();

		[JsonProperty("traceLog", NullValueHandling = NullValueHandling.Ignore)]
		public List<ISdcMetILTrace> TraceLog { get; set; } = new List<ISdcMetILTrace>();

		public SdcMetILRoutine()
		{
		}

		/// <summary>
		/// The reference is copied, so the clone has the same identity and compares equal to the
		/// source. Instructions and trace entries are shared objects inside new lists.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcMetILRoutine
			{
				MetILRoutineRef = MetILRoutineRef,
				Name = Name,
				MachineAssembly = MachineAssembly,
				CreationTime = (ISdcDateTime)((ICloneable)CreationTime).Clone(),
				Instructions = Instructions.ToList(),
				TraceLog = TraceLog.ToList(),
			};
		}

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}

	// Struct for references
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMetILRoutine__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcMetILRoutine__Ref : ISdc__Ref 
	{
		/// <summary>
		/// Prefix put before a bare GUID in the reference text.
		/// </summary>
		public const string Knuckle = "METILROUTINE";

		// Conversion to/from Sdc__Ref
		public static explicit operator SdcMetILRoutine__Ref(Sdc__Ref source)
			=> new(source.AsString);
		public static implicit operator Sdc__Ref(SdcMetILRoutine__Ref source)
			=> new(source.AsString);

		public SdcMetILRoutine__Ref(string value)
		{
			if (value.Contains(":"))
			{
				AsString = value;
				return;
			}
			AsString = Knuckle + ":" + value;
		}

		public SdcMetILRoutine__Ref(Guid source)
		{
			AsString = Knuckle + ":" + source.ToString();
		}

		public SdcMetILRoutine__Ref() : this(Guid.NewGuid())
		{
		}

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Fails at AsGuid when the part after the last colon is not a GUID.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static bool operator ==(SdcMetILRoutine__Ref lhs, SdcMetILRoutine__Ref rhs)
			=> lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcMetILRoutine__Ref lhs, SdcMetILRoutine__Ref rhs)
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcMetILRoutine__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) => obj is SdcMetILRoutine__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		/// <summary>
		/// Mutable static; writing to it changes the default reference of every new routine.
		/// </summary>
		public static SdcMetILRoutine__Ref Empty = new SdcMetILRoutine__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(SdcMetILRoutine);
	}
}
