/*
 * Builds, once, the reflection descriptor for the file that declares MachineDTO. It decodes an
 * embedded Base64 descriptor and links it to the descriptors of the four files it imports.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.RobotServer {

  /// <summary>Holder for reflection information generated from robot/machine_dto.proto</summary>
  public static class MachineDtoReflection {
    #region Descriptor
    /// <summary>File descriptor for robot/machine_dto.proto</summary>
    public static pbr::FileDescriptor Descriptor {
      // Valid once the static constructor has run, which the runtime does before the first access
      // to this class.
      get { return descriptor; }
    }
    private static pbr::FileDescriptor descriptor;

    static MachineDtoReflection() {
      // The Base64 text is a serialized file descriptor; the concatenated pieces must stay intact
      // and in order.
      byte[] descriptorData = global::System.Convert.FromBase64String(
          string.Concat(
            "Chdyb2JvdC9tYWNoaW5lX2R0by5wcm90bxIFcm9ib3QaFHJvYm90L2pvaW50",
            "c2V0LnByb3RvGhpjb21tb24vdHJhbnNmb3JtX2R0by5wcm90bxoqRGF0YS9t",
            "YWNoaW5lX2RlZmluaXRpb25fZGF0YV9zZXJ2aWNlLnByb3RvGg9jb21tb24v",
            "aWQucHJvdG8isgIKCk1hY2hpbmVEVE8SEgoCaWQYASABKAsyBi5ody5JZBIM",
            "CgRuYW1lGAIgASgJEjYKEm1hY2hpbmVfZGVmaW5pdGlvbhgDIAEoCzIaLmRh",
            "dGEuTWFjaGluZURlZmluaXRpb25EVE8SKQoNaG9tZV9wb3NpdGlvbhgEIAEo",
            "CzISLnJvYm90LkpvaW50U2V0RFRPEiMKCXBvc19zdGF0ZRgFIAEoCzIQLmh3",
            "LlRyYW5zZm9ybURUTxInCgtqb2ludF9zdGF0ZRgGIAEoCzISLnJvYm90Lkpv",
            "aW50U2V0RFRPEiMKCXRyYW5zZm9ybRgHIAEoCzIQLmh3LlRyYW5zZm9ybURU",
            "TxIsChJhYnNvbHV0ZV90cmFuc2Zvcm0YCCABKAsyEC5ody5UcmFuc2Zvcm1E",
            "VE9CFqoCE0h4R24uSFcuUm9ib3RTZXJ2ZXJiBnByb3RvMw=="));
      // Reading each dependency's Descriptor runs that class's static constructor first, so
      // imported types resolve before this file is built. The type info ties MachineDTO and its
      // parser to eight property names, matched in order to the message's fields. The nulls mean
      // there are no file-level enums or extensions, and no oneofs, nested enums or nested types.
      descriptor = pbr::FileDescriptor.FromGeneratedCode(descriptorData,
          new pbr::FileDescriptor[] { global::LanreFen.HW.RobotServer.JointsetReflection.Descriptor, global::LanreFen.HW.Common.TransformDtoReflection.Descriptor, global::LanreFen.RA.DataProviderService.MachineDefinitionDataServiceReflection.Descriptor, global::LanreFen.HW.Common.IdReflection.Descriptor, },
          new pbr::GeneratedClrTypeInfo(null, null, new pbr::GeneratedClrTypeInfo[] {
            new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.HW.RobotServer.MachineDTO), global::LanreFen.HW.RobotServer.MachineDTO.Parser, new[]{ "Id", "Name", "MachineDefinition", "HomePosition", "PosState", "JointState", "Transform", "AbsoluteTransform" }, null, null, null)
          }));
    }
    #endregion
  }
}

#endregion Designer generated code
