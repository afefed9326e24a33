using System.ComponentModel;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
   /// <summary>
   /// Contract for a uniform-range parameter. All three data points are Required.Always, so
   /// Newtonsoft.Json throws if any of them is missing or null, whether reading or writing. The
   /// default is not checked here against min and max.
   /// </summary>
   [JsonObject]
   public interface ISdcUniformRangeParameter : ISdcParameter
   {
      /// <summary>
      /// The default value of the UniformRange.
      /// </summary>
      [
         JsonProperty(PropertyName = "defaultValue", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint DefaultValue { get; set; }

      /// <summary>
      /// The minimum value of the UniformRange.
      /// </summary>
      [
         JsonProperty(PropertyName = "min", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint Min { get; set; }

      /// <summary>
      /// The maximum value of the UniformRange.
      /// </summary>
      [
         JsonProperty(PropertyName = "max", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint Max { get; set; }
   }
}
