#pragma warning disable



using System;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.meas.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v3_0_0;
using BelleZa.SdcSchema.lanrefen.v2_0_0;
using BelleZa.SdcSchema.lanrefen.metr.v1_0_0;
using BelleZa.SdcSchema.lanrefen.chm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.scan.v1_0_0;
using BelleZa.SdcSchema.lanrefen.scan.v2_0_0;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

using Guid = System.Guid;

namespace BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0
{
#if false // another copy of this interface: ISdcMetILTrace_gen.cs is built
	/// <summary>
	/// One trace log entry with a time, a level, optional texts and free key/value data.
	/// </summary>
	public interface ISdcMetILTrace
	{
		ISdcDateTime Timestamp { get; set; }
		string? Message { get; set; }
		string? Source { get; set; }
		string? InnerMessage { get; set; }
		SdcEnum_TraceLevel__SdcMetILTrace TraceLevel { get; set; }
		Dictionary<string, string> Data { get; set; }
	}
#endif

	// Class to instantiate ISdcMetILTrace
	[JsonObject]
	public class SdcMetILTrace: ISdcMetILTrace, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.metil:MetILTrace-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "MetILTrace";

		/// <summary>
		/// Required when reading JSON; the default instance only fills objects built in code.
		/// </summary>
		[JsonProperty("timestamp")]
		[JsonRequired]
		public ISdcDateTime Timestamp { get; set; } = new SdcDateTime();

		/// <summary>
		/// Not null-ignored, so a null dictionary is written as JSON null, and Clone would throw on
		/// it.
		/// </summary>
		[JsonProperty("data")]
		public Dictionary<string, string> Data { get; set; } = new Dictionary<string, string>();

		public SdcMetILTrace()
		{
		}

		/// <summary>
		/// Clone deep-copies the timestamp and copies the data map shallowly; strings and the level
		/// are copied as values.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcMetILTrace
			{
				Timestamp = (ISdcDateTime)((ICloneable)Timestamp).Clone(),
				Message = Message,
				Source = Source,
				InnerMessage = InnerMessage,
				TraceLevel = TraceLevel,
				Data = Data.ToDictionary(entry => entry.Key, entry => entry.Value),
			};
		}

		[JsonProperty("message", NullValueHandling = NullValueHandling.Ignore)]
		public string Message { get; set; }

		[JsonProperty("source", NullValueHandling = NullValueHandling.Ignore)]
		public string Source { get; set; }

		[JsonProperty("innerMessage", NullValueHandling = NullValueHandling.Ignore)]
		public string InnerMessage { get; set; }

		/// <summary>
		/// Always written, so an unset level is saved as the enum's default member.
		/// </summary>
		[JsonProperty("traceLevel")]
		public SdcEnum_TraceLevel__SdcMetILTrace TraceLevel { get; set; }

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}

	// Struct for references
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMetILTrace__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcMetILTrace__Ref : ISdc__Ref 
	{
		/// <summary>
		/// Prefix put before a bare GUID in the reference text.
		/// </summary>
		public const string Knuckle = "METILTRACE";

		// Conversion to/from Sdc__Ref
		public static explicit operator SdcMetILTrace__Ref(Sdc__Ref source)
			=> new(source.AsString);
		public static implicit operator Sdc__Ref(SdcMetILTrace__Ref source)
			=> new(source.AsString);

		public SdcMetILTrace__Ref(string value)
		{
			if (value.Contains(":"))
			{
				AsString = value;
				return;
			}
			AsString = Knuckle + ":" + value;
		}

		public SdcMetILTrace__Ref(Guid source)
		{
			AsString = Knuckle + ":" + source.ToString();
		}

		public SdcMetILTrace__Ref() : this(Guid.NewGuid())
		{
		}

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Only the text after the last colon counts toward equality and hashing.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static bool operator ==(SdcMetILTrace__Ref lhs, SdcMetILTrace__Ref rhs)
			=> lhs.GuidString == rhs.GuidString;
		public static bool operator !=(SdcMetILTrace__Ref lhs, SdcMetILTrace__Ref rhs)
			=> lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcMetILTrace__Ref other) => GuidString == other.GuidString;

		public override bool Equals(object obj) => obj is SdcMetILTrace__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		public static SdcMetILTrace__Ref Empty = new SdcMetILTrace__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(SdcMetILTrace);
	}
}
