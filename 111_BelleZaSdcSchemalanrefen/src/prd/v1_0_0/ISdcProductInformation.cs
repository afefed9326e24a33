using System.ComponentModel;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Vendor product details. Manufacturer, series, model, partNumber and description are all
   /// required and must be non-null.
   /// </summary>
   [JsonObject]
   public interface ISdcProductInformation : ISdcBusinessEntity
   {
      /// <summary>
      /// The manufacturer.
      /// </summary>
      [
         JsonProperty(PropertyName = "manufacturer", Required = Required.Always)
      ]
      SdcOrganization__Ref Manufacturer { get; set; }

      /// <summary>
      /// The model series.
      /// </summary>
      [
         JsonProperty(PropertyName = "series", Required = Required.Always)
      ]
      string Series { get; set; }

      /// <summary>
      /// The product model.
      /// </summary>
      [
         JsonProperty(PropertyName = "model", Required = Required.Always)
      ]
      string Model { get; set; }

      /// <summary>
      /// The vendor part number.
      /// </summary>
      [
         JsonProperty(PropertyName = "partNumber", Required = Required.Always)
      ]
      string PartNumber { get; set; }

      /// <summary>
      /// A descriptive information.
      /// </summary>
      [
         JsonProperty(PropertyName = "description", Required = Required.Always)
      ]
      string Description { get; set; }
   }
}
