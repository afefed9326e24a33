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
   /// Single typed value. Only "label" is required. Unit, details and dataSet are omitted when
   /// null. "type" is nullable but not marked Ignore, so an unset type is written as null. "hints"
   /// is get-only and is filled only if pre-created.
   /// </summary>
   [JsonObject]
   public interface ISdcDataPoint : ISdcDataObject
   {
      /// <summary>
      /// An identifier for the kind of data stored in the datapoint.
      /// </summary>
      [
         JsonProperty(PropertyName = "label", Required = Required.Always)
      ]
      string Label { get; set; }

      /// <summary>
      /// An optional reference to a unit of measure. The unit can account for SI unit prefixes.
      /// </summary>
      [
         JsonProperty(PropertyName = "unit", NullValueHandling = NullValueHandling.Ignore)
      ]
      BelleZa.SdcSchema.lanrefen.uq.v1_0_0.ISdcReference Unit { get; set; }

      /// <summary>
      /// A set of lexical hints about the contents of the datapoint. Hints are useful, when exchanging data, to indicate that a particular model could be applied. 
      /// </summary>
      [
         JsonProperty(PropertyName = "hints", NullValueHandling = NullValueHandling.Ignore)
      ]
      List<string> Hints { get; }

      /// <summary>
      /// An optional reference to some additional details about the datapoint.
      /// </summary>
      [
         JsonProperty(PropertyName = "details", NullValueHandling = NullValueHandling.Ignore)
      ]
      ISdcDetailsAbstract Details { get; set; }

      /// <summary>
      /// An optional reference to an SdcDataSet that contains additional information about the datapoint.
      /// </summary>
      [
         JsonProperty(PropertyName = "dataSet", NullValueHandling = NullValueHandling.Ignore)
      ]
      BelleZa.SdcSchema.lanrefen.ds.v1_0_0.ISdcAbstract DataSet { get; set; }

      /// <summary>
      /// The native type of the datapoint.
      /// </summary>
      [
         JsonProperty(PropertyName = "type")
      ]
      SdcEnum_Type__SdcDataPoint? Type { get; set; }
   }
}
