/*
 * Maps the ReflectorType enum to three other forms: a product name, the TrackerServer protocol
 * enum and an angle of incidence. It also defines ReflectorInfo, which describes one reflector.
 * The three switches list the same enum members but treat them differently: the product-name
 * switch throws for two types that the other two switches accept.
 */
using LanreFen.BlueFire.Core.Math;
using System;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public static class ReflectorTypeExtensions
    {
        /// <summary>
        /// RRR_0875 and Custom have no product name and throw ArgumentOutOfRangeException, as any
        /// unlisted value does. SCE and SCRT share the name "SCE 1.5in".
        /// </summary>
        public static string ToReflectorProductName(this ReflectorType reflectorType)
        {
            switch (reflectorType)
            {
                case ReflectorType.RRR_15:
                    return "RRR 1.5in";
                case ReflectorType.RRR_05:
                    return "RRR 0.5in";
                case ReflectorType.RRR_0875:
                    throw new ArgumentOutOfRangeException(nameof(reflectorType), reflectorType, null);
                case ReflectorType.BRR_15:
                    return "BRR 1.5in";
                case ReflectorType.BRR_05:
                    return "BRR 0.5in";
                case ReflectorType.TBR_05:
                    return "TBR 0.5in";
                case ReflectorType.RFI:
                    return "RFI";
                case ReflectorType.SCE:
                case ReflectorType.SCRT:
                    return "SCE 1.5in";
                case ReflectorType.Custom:
                    throw new ArgumentOutOfRangeException(nameof(reflectorType), reflectorType, null);
                case ReflectorType.Cateye_75:
                    return "Cateye 75mm";
                default:
                    throw new ArgumentOutOfRangeException(nameof(reflectorType), reflectorType, null);
            }
        }

        /// <summary>
        /// Every listed member has a protocol value, including RRR_0875 and Custom. SCE and SCRT
        /// both map to Sce, so this mapping cannot be reversed to a single value.
        /// </summary>
        public static LanreFen.HW.TrackerServer.ReflectorType ToProto(this ReflectorType rt)
        {
            switch (rt)
            {
                case ReflectorType.RRR_15:
                    return LanreFen.HW.TrackerServer.ReflectorType.RRR15;
                case ReflectorType.RRR_05:
                    return LanreFen.HW.TrackerServer.ReflectorType.RRR05;
                case ReflectorType.RRR_0875:
                    return LanreFen.HW.TrackerServer.ReflectorType.RRR0875;
                case ReflectorType.BRR_15:
                    return LanreFen.HW.TrackerServer.ReflectorType.BRR15;
                case ReflectorType.BRR_05:
                    return LanreFen.HW.TrackerServer.ReflectorType.BRR05;
                case ReflectorType.TBR_05:
                    return LanreFen.HW.TrackerServer.ReflectorType.TBR05;
                case ReflectorType.RFI:
                    return LanreFen.HW.TrackerServer.ReflectorType.RFI;
                case ReflectorType.SCE:
                case ReflectorType.SCRT:
                    return LanreFen.HW.TrackerServer.ReflectorType.Sce;
                case ReflectorType.Custom:
                    return LanreFen.HW.TrackerServer.ReflectorType.Custom;
                case ReflectorType.Cateye_75:
                    return LanreFen.HW.TrackerServer.ReflectorType.Cateye75;
                default:
                    throw new ArgumentOutOfRangeException(nameof(rt), rt, null);
            }
        }

        /// <summary>
        /// SCE and SCRT return BfMath.Rad90, every other listed type returns BfMath.Rad45, and
        /// unlisted values throw.
        /// </summary>
        public static double AngleOfIncidence(this ReflectorType reflectorType)
        {
            switch (reflectorType)
            {
                case ReflectorType.RRR_15:
                case ReflectorType.RRR_05:
                case ReflectorType.RRR_0875:
                case ReflectorType.BRR_15:
                case ReflectorType.BRR_05:
                case ReflectorType.TBR_05:
                case ReflectorType.RFI:
                case ReflectorType.Custom:
                case ReflectorType.Cateye_75:
                    return BfMath.Rad45;
                case ReflectorType.SCE:
                case ReflectorType.SCRT:
                    return Math.BfMath.Rad90;
                default:
                    throw new ArgumentOutOfRangeException(nameof(reflectorType), reflectorType, null);
            }
        }
    }
    
    /// <summary>
    /// Describes one reflector by its id, point, dynamic flag, type and name. Every property is
    /// settable and starts at its default.
    /// </summary>
    public class ReflectorInfo
    {
        public Guid ReflectorId { get; set; }
        public Point Point { get; set; }
        public bool IsDynamic { get; set; }
        public ReflectorType ReflectorType { get; set; }
        public string Name { get; set; }
    }
}
