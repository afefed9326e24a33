namespace BelleZa.SdcSchema.amexecute.typetwister.v1_0_0;

using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

/// <summary>
/// Sync state of one database: status, last change and last sync times, and the last change synced
/// from the current and the previous database.
/// </summary>
[JsonObject]
public class SdcDatabaseStatus :
   ISdcDatabaseStatus,
   System.ICloneable
{
   [JsonIgnore]
   public const string SdcStaticJsonType = "amexecute.typetwister:DatabaseStatus-1.0.0";
   [JsonIgnore]
   public const string SdcBareTypeName = "DatabaseStatus";

   [JsonIgnore]
   public string SdcJsonType => SdcStaticJsonType;

   /// <summary>
   /// No-args constructor - initializes default values inline, where possible.
   /// </summary>
   public SdcDatabaseStatus()
   {
   }

   /// <summary>
   /// Clone.
   /// </summary>
   public virtual object Clone()
   {
      // The timestamps are copied by reference, so the clone shares SdcDateTime objects with the
      // source.
      return new SdcDatabaseStatus
      {
         Status = Status,
         LastChangeTimestamp = LastChangeTimestamp,
         LastSyncUpdateTimestamp = LastSyncUpdateTimestamp,
         LastSyncedChangeCurrentDatabase = LastSyncedChangeCurrentDatabase,
         LastSyncedChangePreviousDatabase = LastSyncedChangePreviousDatabase,
      };
   }

   #region Properties
   /// <summary>
   /// Property Accessors for type: Enumeration, sub-type: Enumeration.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:EnumerationStatus-1.0.0, subType: Enumeration</value>
   [JsonProperty("status")]
   public SdcEnum_Status__SdcDatabaseStatus Status { get; set; }
   /// <summary>
   /// Property Accessors for type: DateTime, sub-type: DateTime.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:DateTime-1.0.0, subType: DateTime</value>
   [JsonProperty("lastChangeTimestamp")]
   [JsonRequired]
   public SdcDateTime LastChangeTimestamp { get; set; } = new();
   /// <summary>
   /// Property Accessors for type: DateTime, sub-type: DateTime.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:DateTime-1.0.0, subType: DateTime</value>
   [JsonProperty("lastSyncUpdateTimestamp")]
   [JsonRequired]
   public SdcDateTime LastSyncUpdateTimestamp { get; set; } = new();
   /// <summary>
   /// Property Accessors for type: String, sub-type: DatabaseChangeNumber.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:String-1.0.0, subType: DatabaseChangeNumber</value>
   [JsonProperty("lastSyncedChangeCurrentDatabase")]
   [JsonRequired]
   public string LastSyncedChangeCurrentDatabase { get; set; } = "";
   /// <summary>
   /// Property Accessors for type: String, sub-type: DatabaseChangeNumber.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:String-1.0.0, subType: DatabaseChangeNumber</value>
   [JsonProperty("lastSyncedChangePreviousDatabase")]
   [JsonRequired]
   public string LastSyncedChangePreviousDatabase { get; set; } = "";
   #endregion Properties
}


/// <summary>
/// Typed identifier for a DatabaseStatus record, held as "DATABASESTATUS:&lt;guid&gt;".
/// </summary>
[JsonConverter(typeof(SdcReferenceJsonConverter))]
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDatabaseStatus__Ref>))]
public readonly struct SdcDatabaseStatus__Ref : ISdc__Ref
{
   public const string Knuckle = "DATABASESTATUS";
   public static explicit operator SdcDatabaseStatus__Ref(Sdc__Ref source) => new SdcDatabaseStatus__Ref(source.AsString);
   public static implicit operator Sdc__Ref(SdcDatabaseStatus__Ref source) => new Sdc__Ref(source.AsString);

   /// <summary>
   /// A value with a colon is kept unchanged; otherwise the DATABASESTATUS prefix is added.
   /// </summary>
   public SdcDatabaseStatus__Ref(string value)
   {
      if (value.Contains(":"))
      {
         AsString = value;
         return;
      }
      AsString = $"{Knuckle}:{value}";
   }

   public SdcDatabaseStatus__Ref(Guid source)
   {
      AsString = $"{Knuckle}:{source.ToString()}";
   }

   /// <summary>
   /// A parameterless construction makes a new random identifier.
   /// </summary>
   public SdcDatabaseStatus__Ref() : this(Guid.NewGuid())
   {
   }

   // Allow explicit setting of properties in moderation
   public string AsString { get; init; }
   [JsonIgnore]
   public Guid AsGuid => Guid.Parse(GuidString);
   /// <summary>
   /// The id part after the last colon.
   /// </summary>
   public string GuidString => AsString.Split(':').Last();

   public static SdcDatabaseStatus__Ref Empty = new(Guid.Empty);
   public override string ToString() => AsString;
   /// <summary>
   /// Equality compares only the id part.
   /// </summary>
   public static bool operator ==(SdcDatabaseStatus__Ref lhs, SdcDatabaseStatus__Ref rhs) => lhs.GuidString == rhs.GuidString;
   public static bool operator !=(SdcDatabaseStatus__Ref lhs, SdcDatabaseStatus__Ref rhs) => lhs.GuidString != rhs.GuidString;
   public bool Equals(SdcDatabaseStatus__Ref other) => GuidString == other.GuidString;
   public override bool Equals(Object? obj)
   {
      bool result = false;
      if (obj is SdcDatabaseStatus__Ref)
      {
         SdcDatabaseStatus__Ref conversion = (SdcDatabaseStatus__Ref)obj;
         result = Equals(conversion);
      }
      return result;
   }
   /// <summary>
   /// Hashes the text after the last colon only, like equality.
   /// </summary>
   public override int GetHashCode() => GuidString.GetHashCode();
   public static readonly Type TypeReferredTo = typeof(SdcDatabaseStatus);
}
