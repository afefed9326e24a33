/*
 * Holds the descriptor for the schema behind the WLIState messages and builds it once, when the
 * class is first used. The static constructor decodes an embedded Base64 blob into a file
 * descriptor and ties each message type to its CLR class, parser and property names.
 * WLIStateRequest.Descriptor reads MessageTypes[0] from it and WLIStateResponse.Descriptor reads
 * MessageTypes[1]. Those indexes must match the order of the GeneratedClrTypeInfo entries below.
 * That list places WLIStateRequest, WLIStateResponse and InterfaceCalibrationRequest in that
 * order.
 */
#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace WLIState {

  /// <summary>Holder for reflection information generated from WLIState.proto</summary>
  public static class WLIStateReflection {

    #region Descriptor
    /// <summary>
    /// Assigned only in the static constructor, so any read of Descriptor first triggers that
    /// constructor and never sees null.
    /// </summary>
    static pbr::FileDescriptor descriptor;

    /// <summary>File descriptor for WLIState.proto</summary>
    public static pbr::FileDescriptor Descriptor {
      get { return descriptor; }
    }
    #endregion

    #region Generated Code
    /// <summary>
    /// The runtime runs this exactly once, before the first access to any static member of the
    /// class, so every message type's Descriptor lookup shares one FileDescriptor instance.
    /// </summary>
    static WLIStateReflection() {
      // The string pieces are joined and Base64-decoded into the serialized descriptor bytes.
      // Changing any piece corrupts the schema, and FromGeneratedCode then fails when the type is
      // first used.
      byte[] descriptorData = global::System.Convert.FromBase64String(
          string.Concat(
            "Cg5XTElTdGF0ZS5wcm90bxIIV0xJU3RhdGUilQYKD1dMSVN0YXRlUmVxdWVz",
            "dBI3CgxTdGF0ZVJlcVR5cGUYASABKA4yIS5XTElTdGF0ZS5XTElTdGF0ZVJl",
            "cXVlc3QuUmVxVHlwZRJIChRVc2VyTm90aWZpY2F0aW9uVHlwZRgCIAEoDjIq",
            "LldMSVN0YXRlLldMSVN0YXRlUmVxdWVzdC5Ob3RpZmljYXRpb25UeXBlEkUK",
            "EVBvc3NpYmxlUmVzcG9uc2VzGAMgAygOMiouV0xJU3RhdGUuV0xJU3RhdGVS",
            "ZXF1ZXN0LlVzZXJSZXNwb25zZVR5cGUSEwoLcmVxUmVzcG9uc2UYBCABKAgS",
            "DQoFdmFsdWUYBSABKAUSFQoNU2NhblJhZ2VTdGFydBgGIAEoARITCgtTY2Fu",
            "UmFnZUVuZBgHIAEoARIVCg1BZGRpdGlvbmFsTXNnGAggASgJEjsKDEl0ZmND",
            "YWxpYlJlcRgJIAEoCzIlLldMSVN0YXRlLkludGVyZmFjZUNhbGlicmF0aW9u",
            "UmVxdWVzdBIXCg9Qb3NpdGlvblJlYWNoZWQYCiABKAgSEQoJRXJyb3JDb2Rl",
            "GAsgASgFItcBCgdSZXFUeXBlEg0KCUxJRkVfU0lHThAAEhkKFVVTRVJfUkVT",
            "UE9OU0VfUkVRVUVTVBABEhMKD1BST0dSQU1fTUVTU0FHRRACEhkKFUxBVEVS",
            "QUxfQ0FMSUJfTUFSS0VSUxADEhgKFElOVEVSRkFDRV9DQUxJQl9TVEVQEAQS",
            "GgoWTVVMVF9NRUFTVVJfTlVNX1VQREFURRAFEhcKE1NDQU5fUkFOR0VfREVU",
            "RUNURUQQBhIjCh9QT1NJVElPTklOR19TVEFUVVNfTk9USUZJQ0FUSU9OEAci",
            "NAoQTm90aWZpY2F0aW9uVHlwZRIICgRJTkZPEAASCwoHV0FSTklORxABEgkK",
            "BUVSUk9SEAIiWAoQVXNlclJlc3BvbnNlVHlwZRIICgROb25lEAASBgoCT2sQ",
            "ARIKCgZDYW5jZWwQAhIKCgZJZ25vcmUQBBIJCgVSZXRyeRAIEgcKA1llcxAQ",
            "EgYKAk5vECAijQEKEFdMSVN0YXRlUmVzcG9uc2USNwoMUmVzcG9uc2VUeXBl",
            "GAEgASgOMiEuV0xJU3RhdGUuV0xJU3RhdGVSZXF1ZXN0LlJlcVR5cGUSQAoM",
            "VXNlclJlc3BvbnNlGAIgASgOMiouV0xJU3RhdGUuV0xJU3RhdGVSZXF1ZXN0",
            "LlVzZXJSZXNwb25zZVR5cGUixwQKG0ludGVyZmFjZUNhbGlicmF0aW9uUmVx",
            "dWVzdBJPCgpTdGVwT3B0aW9uGAEgAygOMjsuV0xJU3RhdGUuSW50ZXJmYWNl",
            "Q2FsaWJyYXRpb25SZXF1ZXN0LkNhbGlyYXRpb25TdGVwT3B0aW9ucxJUChBT",
            "dGVwUG9zRGlyZWN0aW9uGAIgASgOMjouV0xJU3RhdGUuSW50ZXJmYWNlQ2Fs",
            "aWJyYXRpb25SZXF1ZXN0LlBvc2l0aW9uaW5nRGlyZWN0aW9uEhsKE1N0ZXBP",
            "cHRpb25JRHNOdW1iZXIYAyABKAUSHwoXU3RlcFBvc2l0aW9uaW5nRGlzdGFu",
            "Y2UYBCABKAESFwoPU3RlcERlc2NyaXB0aW9uGAUgASgJEg4KBlN0ZXBJRBgG",
            "IAEoBRISCgpTdGVwTnVtYmVyGAcgASgFEhEKCUVycm9yQ29kZRgIIAEoBSKT",
            "AQoVQ2FsaXJhdGlvblN0ZXBPcHRpb25zEg8KC0luaXRpYWxTdGVwEAASEAoM",
            "UHJldmlvdXNTdGVwEAESDAoITmV4dFN0ZXAQAhIVChFDYW5jZWxDYWxpYnJh",
            "dGlvbhADEhUKEUZpbmlzaENhbGlicmF0aW9uEAQSGwoXQXBwbHlDYWxpYnJh",
            "dGlvblJlc3VsdHMQBSJdChRQb3NpdGlvbmluZ0RpcmVjdGlvbhIOCgpOb01v",
            "dmVtZW50EAASDAoITW92ZUxlZnQQAhINCglNb3ZlUmlnaHQQBBIKCgZNb3Zl",
            "VXAQCBIMCghNb3ZlRG93bhAQYgZwcm90bzM="));
      // The empty dependency array means this schema imports no other descriptor files. Each
      // property-name array must list the C# properties in the same order as the fields in the
      // descriptor, and each enum array must list the nested enums in declaration order. Otherwise
      // reflection-based access, such as JSON formatting, binds fields to the wrong properties.
      descriptor = pbr::FileDescriptor.FromGeneratedCode(descriptorData,
          new pbr::FileDescriptor[] { },
          new pbr::GeneratedClrTypeInfo(null, null, new pbr::GeneratedClrTypeInfo[] {
            new pbr::GeneratedClrTypeInfo(typeof(global::WLIState.WLIStateRequest), global::WLIState.WLIStateRequest.Parser, new[]{ "StateReqType", "UserNotificationType", "PossibleResponses", "ReqResponse", "Value", "ScanRageStart", "ScanRageEnd", "AdditionalMsg", "ItfcCalibReq", "PositionReached", "ErrorCode" }, null, new[]{ typeof(global::WLIState.WLIStateRequest.Types.ReqType), typeof(global::WLIState.WLIStateRequest.Types.NotificationType), typeof(global::WLIState.WLIStateRequest.Types.UserResponseType) }, null, null),
            new pbr::GeneratedClrTypeInfo(typeof(global::WLIState.WLIStateResponse), global::WLIState.WLIStateResponse.Parser, new[]{ "ResponseType", "UserResponse" }, null, null, null, null),
            new pbr::GeneratedClrTypeInfo(typeof(global::WLIState.InterfaceCalibrationRequest), global::WLIState.InterfaceCalibrationRequest.Parser, new[]{ "StepOption", "StepPosDirection", "StepOptionIDsNumber", "StepPositioningDistance", "StepDescription", "StepID", "StepNumber", "ErrorCode" }, null, new[]{ typeof(global::WLIState.InterfaceCalibrationRequest.Types.CalirationStepOptions), typeof(global::WLIState.InterfaceCalibrationRequest.Types.PositioningDirection) }, null, null)
          }));
    }
    #endregion
  }
}

#endregion Designer generated code
