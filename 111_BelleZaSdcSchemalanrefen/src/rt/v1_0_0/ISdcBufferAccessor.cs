/*
 * Describes a typed run of values inside a binary file: a required file ref and element count,
 * plus an optional component type and type string.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
   /// <summary>
   /// A null Type is dropped from the JSON, but a null ComponentType has no null handling and is
   /// written as null; a missing "count" makes deserialization throw.
   /// </summary>
   [JsonObject]
   public interface ISdcBufferAccessor : ISdcSerializable
   {
      /// <summary>
      /// A reference to a binary file.
      /// </summary>
      [
         JsonProperty(PropertyName = "buffer", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.fs.v1_0_0.SdcFile__Ref Buffer { get; set; }

      /// <summary>
      /// Component Type
      /// </summary>
      [
         JsonProperty(PropertyName = "componentType")
      ]
      SdcEnum_ComponentType__SdcBufferAccessor? ComponentType { get; set; }

      /// <summary>
      /// Count
      /// </summary>
      [
         JsonProperty(PropertyName = "count", Required = Required.Always)
      ]
      long Count { get; set; }

      /// <summary>
      /// Type
      /// </summary>
      [
         JsonProperty(PropertyName = "type", NullValueHandling = NullValueHandling.Ignore)
      ]
      string Type { get; set; }
   }
}
