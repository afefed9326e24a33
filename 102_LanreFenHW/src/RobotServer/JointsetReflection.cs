/*
 * Builds, once, the protobuf file descriptor for the single message JointSetDTO, with properties
 * InternalValues and ExternalValues, from embedded Base64 descriptor bytes, and exposes it through
 * Descriptor.
 */
#pragma warning disable 1591, 0612, 3021, 8981
#region Designer generated code

using pbr = global::Google.Protobuf.Reflection;
using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.RobotServer {
public static class JointsetReflection {
    #region Descriptor
    private static pbr::FileDescriptor descriptor;
    public static pbr::FileDescriptor Descriptor {
        get { return descriptor; }
    }

    static JointsetReflection() {
        byte[] descriptorData = global::System.Convert.FromBase64String(
            string.Concat(
                "ChRyb2JvdC9qb2ludHNldC5wcm90bxIFcm9ib3QiPwoLSm9pbnRTZXREVE8S",
                "FwoPaW50ZXJuYWxfdmFsdWVzGAEgAygCEhcKD2V4dGVybmFsX3ZhbHVlcxgC",
                "IAMoAkIWqgITSHhHbi5IVy5Sb2JvdFNlcnZlcmIGcHJvdG8z"));
        // No imported files and no enums are declared; the single type info binds JointSetDTO to
        // its parser and its two property names.
        descriptor = pbr::FileDescriptor.FromGeneratedCode(descriptorData,
            new pbr::FileDescriptor[] { },
            new pbr::GeneratedClrTypeInfo(null, null, new pbr::GeneratedClrTypeInfo[] {
                new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.HW.RobotServer.JointSetDTO), global::LanreFen.HW.RobotServer.JointSetDTO.Parser, new[]{ "InternalValues", "ExternalValues" }, null, null, null, null)
            }));
    }
    #endregion
}
}

#endregion Designer generated code
