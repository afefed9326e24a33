using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
   /// <summary>
   /// Tabular data. "label" is required. The index is optional. "columns" is get-only, so it is
   /// filled only into an existing list and omitted on write when null.
   /// </summary>
   [JsonObject]
   public interface ISdcDataFrame : ISdcDataObject
   {
      /// <summary>
      /// classifies the kind of data stored in the DataFrame.
      /// </summary>
      [
         JsonProperty(PropertyName = "label", Required = Required.Always)
      ]
      string Label { get; set; }

      /// <summary>
      /// Labels the rows of the DataFrame.
      /// </summary>
      [
         JsonProperty(PropertyName = "index", NullValueHandling = NullValueHandling.Ignore)
      ]
      ISdcDimension Index { get; set; }

      /// <summary>
      /// The list of ISdcDataObjects comprising the columns of the DataFrame.
      /// </summary>
      [
         JsonProperty(PropertyName = "columns", NullValueHandling = NullValueHandling.Ignore)
      ]
      List<ISdcDataPoint> Columns { get; }
   }
}
