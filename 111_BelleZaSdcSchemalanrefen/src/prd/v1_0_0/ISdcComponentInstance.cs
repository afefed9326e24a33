using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Placement of a component inside an assembly. "name" and "component" are required. The
   /// assignment and filter dictionaries are keyed by parameter name.
   /// </summary>
   [JsonObject]
   public interface ISdcComponentInstance : ISdcHasPorts, IRefable
   {
      /// <summary>
      /// Its own identity, serialized as "_id". It is not required, so it may be absent.
      /// </summary>
      [
         JsonProperty(PropertyName = "_id")
      ]
      SdcComponentInstance__Ref ComponentInstanceRef { get; set; }

      /// <summary>
      /// The name of the component instance.
      /// </summary>
      [
         JsonProperty(PropertyName = "name", Required = Required.Always)
      ]
      string Name { get; set; }

      /// <summary>
      /// A ref to the component.
      /// </summary>
      [
         JsonProperty(PropertyName = "component", Required = Required.Always)
      ]
      SdcComponent__Ref Component { get; set; }

      /// <summary>
      /// The transform applied to the ISdcComponentInstance.
      /// </summary>
      [
         JsonProperty(PropertyName = "transform", NullValueHandling = NullValueHandling.Ignore)
      ]
      BelleZa.SdcSchema.lanrefen.sg.v1_0_0.ISdcTransformBaseProperty Transform { get; set; }

      /// <summary>
      /// A Dictionary of business entities keyed by the type that comprise the component's attributes.
      /// </summary>
      [
         JsonProperty(PropertyName = "attributes")
      ]
      Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; }

      /// <summary>
      /// A Dictionary of parameter assignments keyed by parameter name used to parameterize a composition.
      /// </summary>
      [
         JsonProperty(PropertyName = "parameterAssignment")
      ]
      Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObject> ParameterAssignment { get; set; }

      /// <summary>
      /// A Dictionary of filters keyed by the parameter name. Filters are used to limit the choices. All data objects in the filter must be present in the DataSet referenced by the corresponding ISdcParameter to be effective.
      /// </summary>
      [
         JsonProperty(PropertyName = "parameterFilters")
      ]
      Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObject> ParameterFilters { get; set; }
   }
}
