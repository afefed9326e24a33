using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Comment with threaded replies. Content, resolved, creator, created and modified are required.
   /// "resolved" is a bool, so a missing value fails rather than defaulting to false.
   /// </summary>
   [JsonObject]
   public interface ISdcComment : ISdcBusinessEntity
   {
      /// <summary>
      /// The SdcComment String.
      /// </summary>
      [
         JsonProperty(PropertyName = "content", Required = Required.Always)
      ]
      string Content { get; set; }

      /// <summary>
      /// Flag indicating that the SdcComment has been resolved and is irrelevant.
      /// </summary>
      [
         JsonProperty(PropertyName = "resolved", Required = Required.Always)
      ]
      bool Resolved { get; set; }

      /// <summary>
      /// Creator of the SdcComment. Typically an email address for a person.
      /// </summary>
      [
         JsonProperty(PropertyName = "creator", Required = Required.Always)
      ]
      string Creator { get; set; }

      /// <summary>
      /// A Dictionary of ISdcComment.
      /// </summary>
      [
         JsonProperty(PropertyName = "replies")
      ]
      Dictionary<string, ISdcComment> Replies { get; set; }

      /// <summary>
      /// Creation time, required. Absence throws on deserialization.
      /// </summary>
      [
         JsonProperty(PropertyName = "created", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Created { get; set; }

      /// <summary>
      /// Also required. Nothing here orders it against "created".
      /// </summary>
      [
         JsonProperty(PropertyName = "modified", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Modified { get; set; }

      /// <summary>
      /// Get-only list of per-user read stamps. It is filled only into a list the implementation
      /// already created, and a null list is omitted on write.
      /// </summary>
      [
         JsonProperty(PropertyName = "read", NullValueHandling = NullValueHandling.Ignore)
      ]
      List<ISdcUserTimeStamp> Read { get; }
   }
}
