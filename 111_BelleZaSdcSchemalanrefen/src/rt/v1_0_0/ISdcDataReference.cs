/*
 * Points at data through two plain strings, details and type, both required; Json.NET
 * deserialization throws if either key is missing or null, and their contents are not checked
 * here.
 */
using System;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
   [JsonObject]
   public interface ISdcDataReference : ISdcSerializable
   {
      /// <summary>
      /// Details
      /// </summary>
      [
         JsonProperty(PropertyName = "details", Required = Required.Always)
      ]
      string Details { get; set; }

      /// <summary>
      /// Type
      /// </summary>
      [
         JsonProperty(PropertyName = "type", Required = Required.Always)
      ]
      string Type { get; set; }
   }
}
