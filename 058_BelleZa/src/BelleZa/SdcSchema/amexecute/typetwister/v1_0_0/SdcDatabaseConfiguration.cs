/*
 * Defines the per-database settings record, which holds only a sync direction, and a string-backed
 * reference type that identifies such a record. Clone builds a new record carrying the same sync
 * direction value. The reference struct stores a "DATABASECONFIGURATION:"-prefixed string,
 * compares and hashes only the text after its last colon, and converts to and from the general
 * Sdc__Ref by handing AsString across.
 */
namespace BelleZa.SdcSchema.amexecute.typetwister.v1_0_0;

using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

[JsonObject]
public class SdcDatabaseConfiguration :
   ISdcDatabaseConfiguration,
   System.ICloneable
{
   [JsonIgnore]
   public const string SdcStaticJsonType = "amexecute.typetwister:DatabaseConfiguration-1.0.0";
   [JsonIgnore]
   public const string SdcBareTypeName = "DatabaseConfiguration";

   [JsonIgnore]
   public string SdcJsonType => SdcStaticJsonType;

   /// <summary>
   /// No-args constructor - initializes default values inline, where possible.
   /// </summary>
   public SdcDatabaseConfiguration()
   {
   }

   /// <summary>
   /// Deep Clone.
   /// </summary>
   public virtual object Clone()
   {
      // SyncDirection is the class's only property, so copying it is all the clone needs.
      return new SdcDatabaseConfiguration
      {
         SyncDirection = SyncDirection,
      };
   }

   #region Properties
   /// <summary>
   /// Property Accessors for type: Enumeration, sub-type: Enumeration.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:EnumerationSyncDirection-1.0.0, subType: Enumeration</value>
   [JsonProperty("syncDirection")]
   public SdcEnum_SyncDirection__SdcDatabaseConfiguration SyncDirection { get; set; }
   #endregion Properties
}


/// <summary>
/// JSON and component-model string conversion for this struct go through the two named converters
/// instead of default struct handling.
/// </summary>
[JsonConverter(typeof(SdcReferenceJsonConverter))]
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDatabaseConfiguration__Ref>))]
public readonly struct SdcDatabaseConfiguration__Ref : ISdc__Ref
{
   public const string Knuckle = "DATABASECONFIGURATION";
   /// <summary>
   /// Narrowing from the general reference passes the source string through the string constructor,
   /// so a string that already holds a colon keeps its own prefix, whatever it is.
   /// </summary>
   public static explicit operator SdcDatabaseConfiguration__Ref(Sdc__Ref source) => new SdcDatabaseConfiguration__Ref(source.AsString);
   public static implicit operator Sdc__Ref(SdcDatabaseConfiguration__Ref source) => new Sdc__Ref(source.AsString);

   public SdcDatabaseConfiguration__Ref(string value)
   {
      // Any colon marks the value as already prefixed and it is stored unchanged; otherwise the
      // prefix is added, so "abc" becomes "DATABASECONFIGURATION:abc".
      if (value.Contains(":"))
      {
         AsString = value;
         return;
      }
      AsString = $"{Knuckle}:{value}";
   }

   public SdcDatabaseConfiguration__Ref(Guid source)
   {
      AsString = $"{Knuckle}:{source.ToString()}";
   }

   /// <summary>
   /// A reference made with no arguments gets a fresh random GUID through the Guid constructor.
   /// </summary>
   public SdcDatabaseConfiguration__Ref() : this(Guid.NewGuid())
   {
   }

   // Allow explicit setting of properties in moderation
   public string AsString { get; init; }
   /// <summary>
   /// Guid.Parse throws a FormatException when the text after the last colon is not a GUID.
   /// </summary>
   [JsonIgnore]
   public Guid AsGuid => Guid.Parse(GuidString);
   /// <summary>
   /// For "DATABASECONFIGURATION:abc" this gives "abc"; a string with no colon is returned whole.
   /// </summary>
   public string GuidString => AsString.Split(':').Last();

   public static SdcDatabaseConfiguration__Ref Empty = new(Guid.Empty);
   public override string ToString() => AsString;
   /// <summary>
   /// The prefix plays no part, so two references with different prefixes but the same trailing
   /// text are equal.
   /// </summary>
   public static bool operator ==(SdcDatabaseConfiguration__Ref lhs, SdcDatabaseConfiguration__Ref rhs) => lhs.GuidString == rhs.GuidString;
   public static bool operator !=(SdcDatabaseConfiguration__Ref lhs, SdcDatabaseConfiguration__Ref rhs) => lhs.GuidString != rhs.GuidString;
   public bool Equals(SdcDatabaseConfiguration__Ref other) => GuidString == other.GuidString;
   public override bool Equals(Object? obj)
   {
      bool result = false;
      // Null, or any other type, even another reference struct with the same trailing text, gives
      // false.
      if (obj is SdcDatabaseConfiguration__Ref)
      {
         SdcDatabaseConfiguration__Ref conversion = (SdcDatabaseConfiguration__Ref)obj;
         result = Equals(conversion);
      }
      return result;
   }
   /// <summary>
   /// Hashes the text after the last colon only, like equality.
   /// </summary>
   public override int GetHashCode() => GuidString.GetHashCode();
   /// <summary>
   /// Names the class this reference points to.
   /// </summary>
   public static readonly Type TypeReferredTo = typeof(SdcDatabaseConfiguration);
}
