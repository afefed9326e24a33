/*
 * Groups data objects under string keys in "group"; since the group is itself a data object
 * abstract, groups can hold groups, and component parameter declarations and values may contain
 * whole groups.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
   [JsonObject]
   public interface ISdcDataObjectGroup : ISdcDataObjectAbstract
   {
      /// <summary>
      /// The list of SdcDataObjectAbstract comprising the Group.
      /// </summary>
      [
         JsonProperty(PropertyName = "group")
      ]
      Dictionary<string, ISdcDataObjectAbstract> Group { get; set; }
   }
}
