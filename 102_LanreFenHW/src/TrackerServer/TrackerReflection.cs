/*
 * Builds the protobuf file descriptor for the tracker schema, which registers two enum types and
 * two message types and depends on the point and id descriptors. The static constructor decodes
 * the embedded bytes once, links them to those dependencies and pairs each declared type with its
 * CLR type.
 */
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
#region Designer generated code
namespace LanreFen.HW.TrackerServer {

  /// <summary>Holder for reflection information generated from tracker/tracker.proto</summary>
  public static class TrackerReflection {

    #region Descriptor
    /// <summary>File descriptor for tracker/tracker.proto</summary>
    public static pbr::FileDescriptor Descriptor {
      // Reading this property runs the static constructor first, so callers get the built
      // descriptor, not an unset one.
      get { return descriptor; }
    }
    private static pbr::FileDescriptor descriptor;

    /// <summary>
    /// Reading the PointReflection and IdReflection descriptors runs their static constructors, so
    /// both dependencies exist before this descriptor is linked to them.
    /// </summary>
    static TrackerReflection() {
      // Base64 text of the serialized descriptor, joined into one string; it must stay intact for
      // FromGeneratedCode to parse it.
      byte[] descriptorData = global::System.Convert.FromBase64String(
          string.Concat(
            "ChV0cmFja2VyL3RyYWNrZXIucHJvdG8SB3RyYWNrZXIaEmNvbW1vbi9wb2lu",
            "dC5wcm90bxoPY29tbW9uL2lkLnByb3RvIqYDCgxTZW5zb3JTdGF0dXMSFwoP",
            "aXM2RFN0YXR1c1ZhbGlkGAEgASgIEhUKDWlzTGFzZXJMb2NrZWQYAiABKAgS",
            "FQoNaXNSZWFkeVRvTW92ZRgDIAEoCBIWCg5pc1NjYW5uZXJSZWFkeRgEIAEo",
            "CBIYChBpc1NjYW5uZXJTdGFydGVkGAUgASgIEhMKC2lzTWVhc3VyaW5nGAYg",
            "ASgIEicKCmxvY2tlZFByb2IYByABKA4yEy50cmFja2VyLkRldmljZVR5cGUS",
            "FAoMYWN0aXZlRmFjZUlkGAggASgFEhsKE2xvY2tlZFByb2JTZXJpYWxOdW0Y",
            "CSABKAkSJAoRcmVmbGVjdG9yUG9zaXRpb24YCiABKAsyCS5ody5Qb2ludBIZ",
            "ChF0aXBfc2VyaWFsX251bWJlchgLIAEoCRIiCgp0aXBfb2Zmc2V0GAwgASgL",
            "Mg4uaHcuUG9zaXRpb242RBISCgp0aXBfbGVuZ2h0GA0gASgCEhcKD3RpcF9i",
            "YWxsX3JhZGl1cxgOIAEoAhIaChJ0aXBfc2hhZnRfZGlhbWV0ZXIYDyABKAIi",
            "ZwoYTWVhc3VyZVN0YXRpY1BvaW50UmVzdWx0EhkKCUZlYXR1cmVJZBgBIAEo",
            "CzIGLmh3LklkEhMKC0ZlYXR1cmVOYW1lGAIgASgJEhsKCFBvc2l0aW9uGAMg",
            "ASgLMgkuaHcuUG9pbnQqhgEKDVJlZmxlY3RvclR5cGUSCgoGUlJSXzE1EAAS",
            "CgoGUlJSXzA1EAESDAoIUlJSXzA4NzUQAhIKCgZCUlJfMTUQAxIKCgZCUlJf",
            "MDUQBBIKCgZUQlJfMDUQBRIHCgNSRkkQBhIHCgNTQ0UQBxIKCgZDdXN0b20Q",
            "CBINCglDYXRleWVfNzUQCSp3CgpEZXZpY2VUeXBlEg0KCVJlZmxlY3RvchAA",
            "EgkKBVRTQ0FOEAESCAoEVE1BQxACEgoKBlRQUk9CRRADEgoKBkJQUk9CRRAE",
            "EgcKA0xBUxAFEhEKDVRNQUNNdWx0aVNpZGUQBhIICgROb25lEAcSBwoDQVMx",
            "EAhCGKoCFUh4R24uSFcuVHJhY2tlclNlcnZlcmIGcHJvdG8z"));
      // Enum types are listed first and message types second, each in the order the descriptor
      // declares them; the name arrays map descriptor fields in order to C# properties, so each
      // name must match a property on its type for reflection to find it.
      descriptor = pbr::FileDescriptor.FromGeneratedCode(descriptorData,
          new pbr::FileDescriptor[] { global::LanreFen.HW.Common.PointReflection.Descriptor, global::LanreFen.HW.Common.IdReflection.Descriptor, },
          new pbr::GeneratedClrTypeInfo(new[] {typeof(global::LanreFen.HW.TrackerServer.ReflectorType), typeof(global::LanreFen.HW.TrackerServer.DeviceType), }, null, new pbr::GeneratedClrTypeInfo[] {
            new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.HW.TrackerServer.SensorStatus), global::LanreFen.HW.TrackerServer.SensorStatus.Parser, new[]{ "Is6DStatusValid", "IsLaserLocked", "IsReadyToMove", "IsScannerReady", "IsScannerStarted", "IsMeasuring", "LockedProb", "ActiveFaceId", "LockedProbSerialNum", "ReflectorPosition", "TipSerialNumber", "TipOffset", "TipLenght", "TipBallRadius", "TipShaftDiameter" }, null, null, null, null),
            new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.HW.TrackerServer.MeasureStaticPointResult), global::LanreFen.HW.TrackerServer.MeasureStaticPointResult.Parser, new[]{ "FeatureId", "FeatureName", "Position" }, null, null, null, null)
          }));
    }
    #endregion

  }
}

#endregion Designer generated code
