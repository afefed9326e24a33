namespace BelleZa.SdcSchema.amexecute.typetwister.v1_0_0;

using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

/// <summary>
/// Settings for the sync service: polling intervals, change-stream length, history limit,
/// verification interval, timeout and retry cap, plus per-database settings.
/// </summary>
[JsonObject]
public class SdcConfiguration :
   ISdcConfiguration,
   System.ICloneable
{
   [JsonIgnore]
   public const string SdcStaticJsonType = "amexecute.typetwister:Configuration-1.0.0";
   [JsonIgnore]
   public const string SdcBareTypeName = "Configuration";

   [JsonIgnore]
   public string SdcJsonType => SdcStaticJsonType;

   /// <summary>
   /// No-args constructor - initializes default values inline, where possible.
   /// </summary>
   public SdcConfiguration()
   {
   }

   /// <summary>
   /// Clone.
   /// </summary>
   public virtual object Clone()
   {
      // The dictionary is copied into a new one, but its values are the same configuration
      // objects, so changing one entry's fields shows in both copies.
      return new SdcConfiguration
      {
         Databases = Databases.ToDictionary(entry => entry.Key, entry => entry.Value),
         SecondsBetweenLowFrequencyPolling = SecondsBetweenLowFrequencyPolling,
         SecondsBetweenMediumFrequencyPolling = SecondsBetweenMediumFrequencyPolling,
         LiveChangeStreamDurationSeconds = LiveChangeStreamDurationSeconds,
         SecondsSinceChangeToBeConsideredLowFrequency = SecondsSinceChangeToBeConsideredLowFrequency,
         PriorVersionCouchInstance = PriorVersionCouchInstance,
         MaximumStatusHistoryEntries = MaximumStatusHistoryEntries,
         SecondsBetweenDatabaseVerifications = SecondsBetweenDatabaseVerifications,
         DaemonDatabaseTimeoutSeconds = DaemonDatabaseTimeoutSeconds,
         MaximumSecondsBetweenRetries = MaximumSecondsBetweenRetries,
      };
   }

   #region Properties
   /// <summary>
   /// Property Accessors for type: Sequence, sub-type: Map.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:DatabaseConfiguration-1.0.0, subType: Map</value>
   [JsonProperty("databases")]
   public Dictionary<string, ISdcDatabaseConfiguration> Databases { get; set; } = new();
   /// <summary>
   /// Property Accessors for type: Integer, sub-type: Seconds.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:Seconds-1.0.0, subType: Seconds</value>
   [JsonProperty("secondsBetweenLowFrequencyPolling")]
   [JsonRequired]
   public int SecondsBetweenLowFrequencyPolling { get; set; }
   /// <summary>
   /// Property Accessors for type: Integer, sub-type: Seconds.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:Seconds-1.0.0, subType: Seconds</value>
   [JsonProperty("secondsBetweenMediumFrequencyPolling")]
   [JsonRequired]
   public int SecondsBetweenMediumFrequencyPolling { get; set; }
   /// <summary>
   /// Property Accessors for type: Integer, sub-type: Seconds.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:Seconds-1.0.0, subType: Seconds</value>
   [JsonProperty("liveChangeStreamDurationSeconds")]
   [JsonRequired]
   public int LiveChangeStreamDurationSeconds { get; set; }
   /// <summary>
   /// Property Accessors for type: Integer, sub-type: Seconds.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:Seconds-1.0.0, subType: Seconds</value>
   [JsonProperty("secondsSinceChangeToBeConsideredLowFrequency")]
   [JsonRequired]
   public int SecondsSinceChangeToBeConsideredLowFrequency { get; set; }
   /// <summary>
   /// Property Accessors for type: String, sub-type: RunInformation.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:String-1.0.0, subType: RunInformation</value>
   [JsonProperty("priorVersionCouchInstance")]
   [JsonRequired]
   public string PriorVersionCouchInstance { get; set; } = "";
   /// <summary>
   /// Property Accessors for type: Integer, sub-type: RunInformation.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:Integer-1.0.0, subType: RunInformation</value>
   [JsonProperty("maximumStatusHistoryEntries")]
   [JsonRequired]
   public int MaximumStatusHistoryEntries { get; set; }
   /// <summary>
   /// Property Accessors for type: Integer, sub-type: Seconds.
   /// </summary>
   [JsonProperty("secondsBetweenDatabaseVerifications")]
   [JsonRequired]
   public int SecondsBetweenDatabaseVerifications { get; set; }
   /// <summary>
   /// Property Accessors for type: Integer, sub-type: Seconds.
   /// </summary>
   [JsonProperty("daemonDatabaseTimeoutSeconds")]
   [JsonRequired]
   public int DaemonDatabaseTimeoutSeconds { get; set; }
   /// <summary>
   /// Property Accessors for type: Integer, sub-type: Seconds.
   /// </summary>
   [JsonProperty("maximumSecondsBetweenRetries")]
   [JsonRequired]
   public int MaximumSecondsBetweenRetries { get; set; }
   #endregion Properties
}


/// <summary>
/// Typed identifier for a Configuration record, held as "CONFIGURATION:&lt;guid&gt;".
/// </summary>
[JsonConverter(typeof(SdcReferenceJsonConverter))]
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcConfiguration__Ref>))]
public readonly struct SdcConfiguration__Ref : ISdc__Ref
{
   public const string Knuckle = "CONFIGURATION";
   /// <summary>
   /// The source prefix is kept as it stands, so the result can carry a prefix other than
   /// CONFIGURATION.
   /// </summary>
   public static explicit operator SdcConfiguration__Ref(Sdc__Ref source) => new SdcConfiguration__Ref(source.AsString);
   public static implicit operator Sdc__Ref(SdcConfiguration__Ref source) => new Sdc__Ref(source.AsString);

   /// <summary>
   /// A value with a colon is kept unchanged; otherwise the prefix is added, e.g. "x" becomes
   /// "CONFIGURATION:x".
   /// </summary>
   public SdcConfiguration__Ref(string value)
   {
      if (value.Contains(":"))
      {
         AsString = value;
         return;
      }
      AsString = $"{Knuckle}:{value}";
   }

   public SdcConfiguration__Ref(Guid source)
   {
      AsString = $"{Knuckle}:{source.ToString()}";
   }

   /// <summary>
   /// A parameterless construction makes a new random identifier each time.
   /// </summary>
   public SdcConfiguration__Ref() : this(Guid.NewGuid())
   {
   }

   // Allow explicit setting of properties in moderation
   public string AsString { get; init; }
   [JsonIgnore]
   public Guid AsGuid => Guid.Parse(GuidString);
   /// <summary>
   /// Text after the last colon; with no colon this is the whole string.
   /// </summary>
   public string GuidString => AsString.Split(':').Last();

   public static SdcConfiguration__Ref Empty = new(Guid.Empty);
   public override string ToString() => AsString;
   /// <summary>
   /// References compare by id only, ignoring the prefix.
   /// </summary>
   public static bool operator ==(SdcConfiguration__Ref lhs, SdcConfiguration__Ref rhs) => lhs.GuidString == rhs.GuidString;
   public static bool operator !=(SdcConfiguration__Ref lhs, SdcConfiguration__Ref rhs) => lhs.GuidString != rhs.GuidString;
   public bool Equals(SdcConfiguration__Ref other) => GuidString == other.GuidString;
   public override bool Equals(Object? obj)
   {
      bool result = false;
      if (obj is SdcConfiguration__Ref)
      {
         SdcConfiguration__Ref conversion = (SdcConfiguration__Ref)obj;
         result = Equals(conversion);
      }
      return result;
   }
   /// <summary>
   /// Hashes the text after the last colon only, like equality.
   /// </summary>
   public override int GetHashCode() => GuidString.GetHashCode();
   public static readonly Type TypeReferredTo = typeof(SdcConfiguration);
}
