/*
 * Kinds of machine assembly. StringEnumConverter writes each member as its name, so renaming a
 * member changes the JSON.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
  [JsonConverter(typeof(StringEnumConverter))]
  public enum SdcEnum_Nature__SdcMachineAssembly
  {
    Physical,
    CloudSimulatedVirtual,
    FacadeVirtual
  }
}
