/*
 * Groups business entities under string keys in "group"; because the group is itself a business
 * entity abstract, groups can nest inside groups to any depth, and the name comes from the
 * inherited contract.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   [JsonObject]
   public interface ISdcBusinessEntityGroup : ISdcBusinessEntityAbstract
   {
      /// <summary>
      /// A Dictionary of ISdcBusinessEntityAbstract classes comprising the SdcBusinessEntityGroup.
      /// </summary>
      [
         JsonProperty(PropertyName = "group")
      ]
      Dictionary<string, ISdcBusinessEntityAbstract> Group { get; set; }
   }
}
