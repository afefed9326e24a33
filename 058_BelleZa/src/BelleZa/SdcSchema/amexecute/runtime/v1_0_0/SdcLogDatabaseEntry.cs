using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.common.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.kinematiclibrary.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.kinematiccontrolproviderservice.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.jointcontrolservice.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.trajectoryplanner.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metrologyconstants.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metrologycomposition.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metrologyexecution.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.mincontroller.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
/// <summary>
///  A database entry created by the LogDatabaseAppender and stored in the amexecute database.
/// </summary>
[JsonObject]
public class SdcLogDatabaseEntry : ISdcLogDatabaseEntry
{

    /// <summary>
    /// The type tag written with the JSON, combining namespace, bare type name and schema version;
    /// SdcJsonType returns this same constant.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "amexecute.runtime:LogDatabaseEntry-1.0.0";

    /// <summary>
    /// The type name without namespace or version, matching the middle part of SdcStaticJsonType.
    /// </summary>
    [JsonIgnore]
    public const string SdcBareTypeName = "LogDatabaseEntry";

    /// <summary>
    /// Exposes the typed identifier through the untyped Sdc__Ref, using the implicit conversion
    /// defined on SdcLogDatabaseEntry__Ref, so callers can handle any entry type the same way.
    /// </summary>
    [JsonIgnore]
    public Sdc__Ref Ref
    {
        get
        {
            return LogDatabaseEntryRef;
        }
    }

    /// <summary>
    /// Serialized as "_id", the document key field. It starts as Empty, the all-zero GUID, until a
    /// caller assigns a real identifier.
    /// </summary>
    [JsonProperty("_id")]
    public SdcLogDatabaseEntry__Ref LogDatabaseEntryRef { get; set; } = SdcLogDatabaseEntry__Ref.Empty;

    /// <summary>
    /// The machine that issued the log entry.
    /// </summary>
    [JsonProperty("machineAssembly")]
    [JsonRequired]
    public SdcMachineAssembly__Ref MachineAssembly { get; set; } = SdcMachineAssembly__Ref.Empty;

    /// <summary>
    /// The log level, e.g., DEBUG, INFO, WARN, ERROR.
    /// </summary>
    [JsonProperty("level")]
    [JsonRequired]
    public string Level { get; set; } = "";

    /// <summary>
    /// The log message.
    /// </summary>
    [JsonProperty("message")]
    [JsonRequired]
    public string Message { get; set; } = "";

    /// <summary>
    /// The source of the log message.
    /// Useful for database lookups (e.g., find all log messages
    /// from the driver).
    /// </summary>
    [JsonProperty("source")]
    [JsonRequired]
    public string Source { get; set; } = "";

    /// <summary>
    /// The moment of the log message.
    /// </summary>
    [JsonProperty("time")]
    [JsonRequired]
    public SdcDateTime Time { get; set; } = new SdcDateTime();

    /// <summary>
    /// If there was an exception with this log message,
    /// the serialized exception message, or an empty
    /// string otherwise.
    /// </summary>
    [JsonProperty("exception")]
    [JsonRequired]
    public string Exception { get; set; } = "";

    /// <summary>
    /// If there was an exception with this log message,
    /// the serialized stack trace, or an empty
    /// string otherwise.
    /// </summary>
    [JsonProperty("stackTrace")]
    [JsonRequired]
    public string StackTrace { get; set; } = "";

    /// <summary>
    /// The application writing to the log.
    /// </summary>
    [JsonProperty("application")]
    [JsonRequired]
    public string Application { get; set; } = "";

    /// <summary>
    /// The software package from which the message
    /// was emitted (e.g. the namespace, or Java package).
    /// </summary>
    [JsonProperty("logger")]
    [JsonRequired]
    public string Logger { get; set; } = "";

    /// <summary>
    /// No-arg constructor.  Initialize to default values.
    /// </summary>
    public SdcLogDatabaseEntry()
    {
    }

    /// <summary>
    /// Clone this value.  Doesn't duplicate files.
    /// </summary>
    public virtual object Clone()
    {
        // Copies every field by assignment. The string fields and the Ref structs are immutable,
        // so sharing them is harmless, but Time is assigned as-is rather than cloned.
        return new SdcLogDatabaseEntry
        {
            LogDatabaseEntryRef = LogDatabaseEntryRef,
            MachineAssembly = MachineAssembly,
            Level = Level,
            Message = Message,
            Source = Source,
            Time = Time,
            Exception = Exception,
            StackTrace = StackTrace,
            Application = Application,
            Logger = Logger
        };
    }

    /// <summary>
    /// Reports the static type tag per instance, so code holding only the interface can still read
    /// it.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }
}

/// <summary>
/// The converters treat this struct as a plain "LOGDATABASEENTRY:&lt;guid&gt;" string in JSON and
/// in TypeConverter contexts.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcLogDatabaseEntry__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcLogDatabaseEntry__Ref : ISdc__Ref
{
    /// <summary>
    /// The prefix placed before the colon in AsString; the constructors repeat the same literal.
    /// </summary>
    public const string Knuckle = "LOGDATABASEENTRY";
    /// <summary>
    /// Re-wraps the untyped reference's string without checking its prefix, so a reference of
    /// another type converts silently.
    /// </summary>
    public static explicit operator SdcLogDatabaseEntry__Ref(Sdc__Ref source)
    {
        return new SdcLogDatabaseEntry__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcLogDatabaseEntry__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }
    /// <summary>
    /// A value already containing ':' is kept whole, prefix included. A bare value gets the prefix,
    /// so "abc" becomes "LOGDATABASEENTRY:abc". The value is not checked to be a GUID here; AsGuid
    /// parses it later.
    /// </summary>
    public SdcLogDatabaseEntry__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "LOGDATABASEENTRY" + ":" + value;
        }
    }
    /// <summary>
    /// Guid.ToString() uses the hyphenated lowercase form, giving for example
    /// "LOGDATABASEENTRY:00000000-0000-0000-0000-000000000000" for Guid.Empty.
    /// </summary>
    public SdcLogDatabaseEntry__Ref(System.Guid source)
    {
        AsString = "LOGDATABASEENTRY" + ":" + source.ToString();
    }
    /// <summary>
    /// Each parameterless construction draws a fresh random GUID. default(SdcLogDatabaseEntry__Ref)
    /// and new arrays skip this constructor and leave AsString null.
    /// </summary>
    public SdcLogDatabaseEntry__Ref() : this(System.Guid.NewGuid()) { }
    public string AsString { get; init; }
    [JsonIgnore]
    public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
    /// <summary>
    /// Takes the text after the last ':', so "A:B:guid" yields "guid", and a value with no colon
    /// yields itself.
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }
    public override string ToString()
    {
        return AsString;
    }
    /// <summary>
    /// Compares only the GUID part, so two references with different prefixes but the same GUID are
    /// equal.
    /// </summary>
    public static bool operator ==(SdcLogDatabaseEntry__Ref lhs, SdcLogDatabaseEntry__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
    public static bool operator !=(SdcLogDatabaseEntry__Ref lhs, SdcLogDatabaseEntry__Ref rhs) { return !(lhs == rhs); }
    public bool Equals(SdcLogDatabaseEntry__Ref other) { return GuidString == other.GuidString; }
    public override bool Equals(object? obj)
    {
        if (obj is SdcLogDatabaseEntry__Ref)
        {
            SdcLogDatabaseEntry__Ref am = (SdcLogDatabaseEntry__Ref)obj;
            return Equals(am);
        }
        else { return false; }
    }
    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() { return GuidString.GetHashCode(); }
    /// <summary>
    /// The all-zero GUID used as the "no entry" value and as the initial value of
    /// LogDatabaseEntryRef.
    /// </summary>
    public static SdcLogDatabaseEntry__Ref Empty = new(System.Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcLogDatabaseEntry);
}
}
