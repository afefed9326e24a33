/*
 * Builds the protobuf file descriptor for the TransformDTO message once and exposes it through
 * Descriptor. The static constructor runs before the first access, decodes the embedded descriptor
 * bytes and binds them to the TransformDTO class, its parser and its six property names.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.Common {

  /// <summary>Holder for reflection information generated from common/transform_dto.proto</summary>
  public static class TransformDtoReflection {

    #region Descriptor
    /// <summary>File descriptor for common/transform_dto.proto</summary>
    public static pbr::FileDescriptor Descriptor {
      get { return descriptor; }
    }
    private static pbr::FileDescriptor descriptor;

    static TransformDtoReflection() {
      byte[] descriptorData = global::System.Convert.FromBase64String(
          string.Concat(
            "Chpjb21tb24vdHJhbnNmb3JtX2R0by5wcm90bxICaHciUwoMVHJhbnNmb3Jt",
            "RFRPEgkKAXgYASABKAESCQoBeRgCIAEoARIJCgF6GAMgASgBEgoKAnJ4GAQg",
            "ASgBEgoKAnJ5GAUgASgBEgoKAnJ6GAYgASgBQhGqAg5IeEduLkhXLkNvbW1v",
            "bmIGcHJvdG8z"));
      // The empty array means no other file descriptors are imported. The property names must
      // follow the order of the message's fields in the descriptor, since they are matched by
      // position.
      descriptor = pbr::FileDescriptor.FromGeneratedCode(descriptorData,
          new pbr::FileDescriptor[] { },
          new pbr::GeneratedClrTypeInfo(null, new pbr::GeneratedClrTypeInfo[] {
            new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.HW.Common.TransformDTO), global::LanreFen.HW.Common.TransformDTO.Parser, new[]{ "X", "Y", "Z", "Rx", "Ry", "Rz" }, null, null, null)
          }));
    }
    #endregion

  }
}

#endregion Designer generated code
