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
   /// Component contract. Only "name" is required. Declarations and values are separate
   /// dictionaries keyed by parameter name, and nothing here checks that their keys match.
   /// </summary>
   [JsonObject]
   public interface ISdcComponent : ISdcHasPorts
   {
      /// <summary>
      /// The name of the component.
      /// </summary>
      [
         JsonProperty(PropertyName = "name", Required = Required.Always)
      ]
      string Name { get; set; }

      /// <summary>
      /// A Dictionary of business entities keyed by the type that comprise the component's attributes.
      /// </summary>
      [
         JsonProperty(PropertyName = "attributes")
      ]
      Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; }

      /// <summary>
      /// A reference to the ISdcDerivedFromAbstract from which this Component is derived.
      /// </summary>
      [
         JsonProperty(PropertyName = "derivedFrom", NullValueHandling = NullValueHandling.Ignore)
      ]
      ISdcDerivedFromAbstract DerivedFrom { get; set; }

      /// <summary>
      /// A Dictionary of parameter declarations keyed by parameter name. A parameter declaration is used to define the parameter type along with any appropriate constraints.
      /// </summary>
      [
         JsonProperty(PropertyName = "parameterDeclarations")
      ]
      Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterDeclarations { get; set; }

      /// <summary>
      /// A Dictionary of parameter values keyed by parameter name.
      /// </summary>
      [
         JsonProperty(PropertyName = "parameterValues")
      ]
      Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterValues { get; set; }
   }
}
