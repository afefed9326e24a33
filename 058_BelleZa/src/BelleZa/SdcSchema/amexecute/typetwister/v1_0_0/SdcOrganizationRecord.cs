/*
 * Defines an organization's sync record, holding a current status, a list of status entries and a
 * status per database keyed by string, plus a string-backed reference type for it. Clone builds a
 * new record with new collections and a cloned current status, while the list entries and database
 * status objects stay the same instances as the original's. The reference struct prefixes bare
 * values with "ORGANIZATIONRECORD:", and compares and hashes only by the text after the last
 * colon.
 */
namespace BelleZa.SdcSchema.amexecute.typetwister.v1_0_0;

using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

[JsonObject]
public class SdcOrganizationRecord :
   ISdcOrganizationRecord,
   System.ICloneable
{
   /// <summary>
   /// The type tag joins a namespace, the bare type name and a version; SdcJsonType returns it for
   /// each instance.
   /// </summary>
   [JsonIgnore]
   public const string SdcStaticJsonType = "amexecute.typetwister:OrganizationRecord-1.0.0";
   [JsonIgnore]
   public const string SdcBareTypeName = "OrganizationRecord";

   [JsonIgnore]
   public string SdcJsonType => SdcStaticJsonType;

   /// <summary>
   /// No-args constructor - initializes default values inline, where possible.
   /// </summary>
   public SdcOrganizationRecord()
   {
   }

   /// <summary>
   /// Clone.
   /// </summary>
   public virtual object Clone()
   {
      // ToList and ToDictionary make new containers that hold the same element references, so
      // adding or removing entries on the clone leaves the original alone, but changing a shared
      // status object shows in both records. Only CurrentStatus is cloned, which needs it to be
      // non-null and to implement ICloneable, or the cast or the Clone call throws; null
      // StatusHistory or Databases makes the LINQ call throw.
      return new SdcOrganizationRecord
      {
         StatusHistory = StatusHistory.ToList(),
         CurrentStatus = (ISdcOrganizationStatus)((System.ICloneable)CurrentStatus).Clone(),
         Databases = Databases.ToDictionary(entry => entry.Key, entry => entry.Value),
      };
   }

   #region Properties
   /// <summary>
   /// Property Accessors for type: OrderedSequence, sub-type: Bag.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:OrganizationStatus-1.0.0, subType: Bag</value>
   [JsonProperty("statusHistory", NullValueHandling = NullValueHandling.Ignore)]
   public List<ISdcOrganizationStatus> StatusHistory { get; set; } = new();
   /// <summary>
   /// Property Accessors for type: Container, sub-type: amexecute.typetwister:OrganizationStatus-1.0.0.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:OrganizationStatus-1.0.0, subType: amexecute.typetwister:OrganizationStatus-1.0.0</value>
   [JsonProperty("currentStatus")]
   [JsonRequired]
   public ISdcOrganizationStatus CurrentStatus { get; set; } = new SdcOrganizationStatus();
   /// <summary>
   /// Property Accessors for type: Sequence, sub-type: Map.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:DatabaseStatus-1.0.0, subType: Map</value>
   [JsonProperty("databases")]
   public Dictionary<string, ISdcDatabaseStatus> Databases { get; set; } = new();
   #endregion Properties
}


/// <summary>
/// JSON and component-model string conversion for this struct go through the two named converters
/// instead of default struct handling.
/// </summary>
[JsonConverter(typeof(SdcReferenceJsonConverter))]
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcOrganizationRecord__Ref>))]
public readonly struct SdcOrganizationRecord__Ref : ISdc__Ref
{
   public const string Knuckle = "ORGANIZATIONRECORD";
   /// <summary>
   /// Narrowing from the general reference reuses the string constructor, so a source string that
   /// holds a colon keeps its own prefix.
   /// </summary>
   public static explicit operator SdcOrganizationRecord__Ref(Sdc__Ref source) => new SdcOrganizationRecord__Ref(source.AsString);
   public static implicit operator Sdc__Ref(SdcOrganizationRecord__Ref source) => new Sdc__Ref(source.AsString);

   public SdcOrganizationRecord__Ref(string value)
   {
      // A value with any colon is stored as given; "abc" instead becomes "ORGANIZATIONRECORD:abc".
      if (value.Contains(":"))
      {
         AsString = value;
         return;
      }
      AsString = $"{Knuckle}:{value}";
   }

   public SdcOrganizationRecord__Ref(Guid source)
   {
      AsString = $"{Knuckle}:{source.ToString()}";
   }

   /// <summary>
   /// The no-argument constructor gives each new reference a fresh random GUID.
   /// </summary>
   public SdcOrganizationRecord__Ref() : this(Guid.NewGuid())
   {
   }

   // Allow explicit setting of properties in moderation
   public string AsString { get; init; }
   /// <summary>
   /// Guid.Parse throws a FormatException if the trailing text is not a GUID.
   /// </summary>
   [JsonIgnore]
   public Guid AsGuid => Guid.Parse(GuidString);
   /// <summary>
   /// For "X:Y:abc" this gives "abc", the part after the last colon.
   /// </summary>
   public string GuidString => AsString.Split(':').Last();

   public static SdcOrganizationRecord__Ref Empty = new(Guid.Empty);
   public override string ToString() => AsString;
   /// <summary>
   /// Only the trailing text is compared, so references that differ only in prefix are equal, which
   /// matches the hash.
   /// </summary>
   public static bool operator ==(SdcOrganizationRecord__Ref lhs, SdcOrganizationRecord__Ref rhs) => lhs.GuidString == rhs.GuidString;
   public static bool operator !=(SdcOrganizationRecord__Ref lhs, SdcOrganizationRecord__Ref rhs) => lhs.GuidString != rhs.GuidString;
   public bool Equals(SdcOrganizationRecord__Ref other) => GuidString == other.GuidString;
   public override bool Equals(Object? obj)
   {
      bool result = false;
      // Anything that is not this struct type, null included, is unequal.
      if (obj is SdcOrganizationRecord__Ref)
      {
         SdcOrganizationRecord__Ref conversion = (SdcOrganizationRecord__Ref)obj;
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
   public static readonly Type TypeReferredTo = typeof(SdcOrganizationRecord);
}
