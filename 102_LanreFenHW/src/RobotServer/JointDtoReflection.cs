/*
 * Builds, once, the protobuf file descriptor that describes JointDTO, CouplingDTO,
 * JointCouplingDTO, LoopCouplingDTO and the enums JointType and Axis, and exposes it through
 * Descriptor. The static constructor decodes an embedded Base64 block into serialized descriptor
 * bytes. It passes those bytes to FileDescriptor.FromGeneratedCode along with the CLR types, their
 * parsers and their property names, which link each described message to its C# class.
 */
#pragma warning disable 1591, 0612, 3021, 8981
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;
namespace LanreFen.HW.RobotServer {
public static class JointDtoReflection {
    #region Descriptor
    /// <summary>
    /// Only the static constructor sets this; the runtime runs that constructor before the first
    /// access to Descriptor, so readers never see null.
    /// </summary>
    private static pbr::FileDescriptor descriptor;
    public static pbr::FileDescriptor Descriptor {
        get { return descriptor; }
    }

    static JointDtoReflection() {
        // The Base64 text is split across literals and joined by string.Concat. Any edit must
        // leave it valid Base64 of a valid serialized descriptor, or type initialization fails.
        byte[] descriptorData = global::System.Convert.FromBase64String(
            string.Concat(
                "ChVyb2JvdC9qb2ludF9kdG8ucHJvdG8SBXJvYm90IsYDCghKb2ludERUTxIK",
                "CgJpZBgBIAEoCRIMCgRuYW1lGAIgASgJEiQKCmpvaW50X3R5cGUYAyABKA4y",
                "EC5yb2JvdC5Kb2ludFR5cGUSEQoJbWluX2xpbWl0GAQgASgBEhEKCW1heF9s",
                "aW1pdBgFIAEoARIUCgxtYXhfdmVsb2NpdHkYBiABKAESGAoQbWF4X2FjY2Vs",
                "ZXJhdGlvbhgHIAEoARIYChBtYXhfZGVjZWxlcmF0aW9uGAggASgBEhwKFGNh",
                "bGlicmF0ZV9nZWFyX3JhdGlvGAkgASgIEhIKCmdlYXJfcmF0aW8YCiABKAES",
                "EAoIYmFja2xhc2gYCyABKAESHgoJYXhpc190eXBlGAwgASgOMgsucm9ib3Qu",
                "QXhpcxITCgt6ZXJvX29mZnNldBgNIAEoARIlCgljb3VwbGluZ3MYDiADKAsy",
                "Ei5yb2JvdC5Db3VwbGluZ0RUTxIMCgRtYXNzGA8gASgBEhkKEW5vbWluYWxf",
                "bWluX2xpbWl0GBAgASgBEhkKEW5vbWluYWxfbWF4X2xpbWl0GBEgASgBEhEK",
                "CXRvbGVyYW5jZRgSIAEoAhITCgtpc19leHRlcm5hbBgTIAEoCCJ9CgtDb3Vw",
                "bGluZ0RUTxIxCg5qb2ludF9jb3VwbGluZxgBIAEoCzIXLnJvYm90LkpvaW50",
                "Q291cGxpbmdEVE9IABIvCg1sb29wX2NvdXBsaW5nGAIgASgLMhYucm9ib3Qu",
                "TG9vcENvdXBsaW5nRFRPSABCCgoIY291cGxpbmciMwoQSm9pbnRDb3VwbGlu",
                "Z0RUTxIQCghqb2ludF9pZBgBIAEoCRINCgVyYXRpbxgCIAEoASIjCg9Mb29w",
                "Q291cGxpbmdEVE8SEAoIam9pbnRfaWQYASABKAkqJwoJSm9pbnRUeXBlEgoK",
                "BkxpbmVhchAAEg4KClJvdGF0aW9uYWwQASolCgRBeGlzEggKBE5vbmUQABIF",
                "CgFYEAESBQoBWRACEgUKAVoQA0IWqgITSHhHbi5IVy5Sb2JvdFNlcnZlcmIG",
                "cHJvdG8z"));
        // The empty array declares no imported files. The outer type info lists the two enums, and
        // the inner list pairs each message class with its parser and property names, matched by
        // position to the messages in the descriptor. Only CouplingDTO names a oneof, Coupling,
        // over JointCoupling and LoopCoupling.
        descriptor = pbr::FileDescriptor.FromGeneratedCode(descriptorData,
            new pbr::FileDescriptor[] { },
            new pbr::GeneratedClrTypeInfo(new[] { typeof(global::LanreFen.HW.RobotServer.JointType), typeof(global::LanreFen.HW.RobotServer.Axis) }, null, new pbr::GeneratedClrTypeInfo[] {
                new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.HW.RobotServer.JointDTO), global::LanreFen.HW.RobotServer.JointDTO.Parser, new[]{ "Id", "Name", "JointType", "MinLimit", "MaxLimit", "MaxVelocity", "MaxAcceleration", "MaxDeceleration", "CalibrateGearRatio", "GearRatio", "Backlash", "AxisType", "ZeroOffset", "Couplings", "Mass", "NominalMinLimit", "NominalMaxLimit", "Tolerance", "IsExternal" }, null, null, null, null),
                new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.HW.RobotServer.CouplingDTO), global::LanreFen.HW.RobotServer.CouplingDTO.Parser, new[]{ "JointCoupling", "LoopCoupling" }, new[]{ "Coupling" }, null, null, null),
                new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.HW.RobotServer.JointCouplingDTO), global::LanreFen.HW.RobotServer.JointCouplingDTO.Parser, new[]{ "JointId", "Ratio" }, null, null, null, null),
                new pbr::GeneratedClrTypeInfo(typeof(global::LanreFen.HW.RobotServer.LoopCouplingDTO), global::LanreFen.HW.RobotServer.LoopCouplingDTO.Parser, new[]{ "JointId" }, null, null, null, null)
            }));
    }
    #endregion
}
}

#endregion Designer generated code
