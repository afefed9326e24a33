using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   [JsonObject]
   public interface ISdcAuthoringInformation : ISdcBusinessEntity
   {
      /// <summary>
      /// The publishing organization.
      /// </summary>
      [
         JsonProperty(PropertyName = "publisher", Required = Required.Always)
      ]
      SdcOrganization__Ref Publisher { get; set; }

      /// <summary>
      /// The copyright notice.
      /// </summary>
      [
         JsonProperty(PropertyName = "copyright", Required = Required.Always)
      ]
      string Copyright { get; set; }

      /// <summary>
      /// The list of modifications to the object.
      /// </summary>
      [
         JsonProperty(PropertyName = "modifications", NullValueHandling = NullValueHandling.Ignore)
      ]
      List<ISdcModificationInformation> Modifications { get; }

      /// <summary>
      /// The dictionary of comments.
      /// </summary>
      [
         JsonProperty(PropertyName = "comments")
      ]
      Dictionary<string, ISdcComment> Comments { get; set; }

      /// <summary>
      /// The object version number.
      /// </summary>
      [
         JsonProperty(PropertyName = "version", Required = Required.Always)
      ]
      string Version { get; set; }

      /// <summary>
      /// The name of the application used by the author.
      /// </summary>
      [
         JsonProperty(PropertyName = "creationApplication", Required = Required.Always)
      ]
      string CreationApplication { get; set; }

      /// <summary>
      /// The creation application version.
      /// </summary>
      [
         JsonProperty(PropertyName = "applicationVersion", Required = Required.Always)
      ]
      string ApplicationVersion { get; set; }
   }
}
