using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_1_0
{
   /// <summary>
   /// Parameter whose value comes from an expression. "expression" and "defaultValue" are required.
   /// "parameters" is get-only, so deserialization can only add to a list the implementation
   /// already created. A null list is omitted on write.
   /// </summary>
   [JsonObject]
   public interface ISdcComputedParameter : BelleZa.SdcSchema.lanrefen.parm.v1_0_0.ISdcParameter
   {
      /// <summary>
      /// The parameters involved in the expression.
      /// </summary>
      [
         JsonProperty(PropertyName = "parameters", NullValueHandling = NullValueHandling.Ignore)
      ]
      List<BelleZa.SdcSchema.lanrefen.parm.v1_0_0.SdcParameter__Ref> Parameters { get; }

      /// <summary>
      /// The expression for computing the value of the parameter.
      /// </summary>
      [
         JsonProperty(PropertyName = "expression", Required = Required.Always)
      ]
      string Expression { get; set; }

      /// <summary>
      /// The default value of the parameter.
      /// </summary>
      [
         JsonProperty(PropertyName = "defaultValue", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint DefaultValue { get; set; }
   }
}
