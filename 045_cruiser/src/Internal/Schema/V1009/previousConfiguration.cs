/*
 * Plain data holders for joint angles and tool state. Pose lists per-joint angles plus probe tool
 * fields, and PrimaryConfiguration maps joint names to angles alongside a tool end id.
 */
using System.Collections.Generic;

namespace Internal.Schema.V1009
{

    public class JointPose
    {
        public string JointName;
        public double Angle;
    }
    public class Pose
    {
        public List<JointPose> JointPoses { get; set; } = new();

        public ToolAssemblyRef ProbeAssemblyRef;

        public uint ToolEndIndex;

        public cruiser.lanrefen.vm.v1_0_0.SdcToolComponentEnd SdcToolComponentEnd;

        public string SensorType;

        public cruiser.lanrefen.mt.v1_0_0.SdcVector3 ShankVector;

        public cruiser.lanrefen.mt.v1_0_0.SdcVector3 NominalOffset;

        public bool Calibrated;
    }

    public class PrimaryConfiguration
    {
        public Dictionary<string, double> JointAngles { get; set; } = new();

        public int ToolEndId { get; set; }

        public PrimaryConfiguration()
        {

        }
        public PrimaryConfiguration(PrimaryConfiguration other)
        {
            ToolEndId = other.ToolEndId;
            // The dictionary is copied, and since its keys and values are strings and doubles, the
            // copy shares nothing mutable with the source.
            JointAngles = new Dictionary<string, double>(other.JointAngles);
        }
    }

}
