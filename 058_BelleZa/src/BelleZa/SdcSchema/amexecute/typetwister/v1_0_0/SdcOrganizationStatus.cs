namespace BelleZa.SdcSchema.amexecute.typetwister.v1_0_0;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using System;
using Newtonsoft.Json;

/// <summary>
/// One entry in an organization's status history: when, what status, who changed it and why.
/// </summary>
[JsonObject]
public class SdcOrganizationStatus :
   ISdcOrganizationStatus,
   System.ICloneable
{
   [JsonIgnore]
   public const string SdcStaticJsonType = "amexecute.typetwister:OrganizationStatus-1.0.0";
   [JsonIgnore]
   public const string SdcBareTypeName = "OrganizationStatus";

   [JsonIgnore]
   public string SdcJsonType => SdcStaticJsonType;

   /// <summary>
   /// No-args constructor - initializes default values inline, where possible.
   /// </summary>
   public SdcOrganizationStatus()
   {
   }

   /// <summary>
   /// Clone.
   /// </summary>
   public virtual object Clone()
   {
      // Timestamp is copied by reference; the strings and enum need no deeper copy.
      return new SdcOrganizationStatus
      {
         Timestamp = Timestamp,
         Status = Status,
         ChangedBy = ChangedBy,
         Comment = Comment,
      };
   }

   #region Properties
   /// <summary>
   /// Property Accessors for type: DateTime, sub-type: DateTime.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:DateTime-1.0.0, subType: DateTime</value>
   [JsonProperty("timestamp")]
   [JsonRequired]
   public SdcDateTime Timestamp { get; set; } = new();
   /// <summary>
   /// Property Accessors for type: Enumeration, sub-type: Enumeration.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:EnumerationStatus-1.0.0, subType: Enumeration</value>
   [JsonProperty("status")]
   public SdcEnum_Status__SdcOrganizationStatus Status { get; set; }
   /// <summary>
   /// Property Accessors for type: String, sub-type: UserName.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:String-1.0.0, subType: UserName</value>
   [JsonProperty("changedBy")]
   [JsonRequired]
   public string ChangedBy { get; set; } = "";
   /// <summary>
   /// Property Accessors for type: String, sub-type: Comment.
   /// </summary>
   /// <value>Nexus system Type: amexecute.typetwister:String-1.0.0, subType: Comment</value>
   [JsonProperty("comment")]
   [JsonRequired]
   public string Comment { get; set; } = "";
   #endregion Properties
}
