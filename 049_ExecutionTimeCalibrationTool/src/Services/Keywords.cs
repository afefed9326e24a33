/*
 * Fixed upper-case string tokens exposed as read-only static properties, so the token text is kept
 * in one place. Each getter returns the same literal on every read, and callers cannot reassign
 * them.
 */
using System;

namespace ExecutionTimeCalibrationTool.Services
{
    public static class Keywords
    {
        /// <summary>
        /// These are all separate strings: TouchSpeed is distinct from TouchSpeed1 to TouchSpeed4,
        /// and PrehitD is distinct from PrehitDistance.
        /// </summary>
        public static String CalSphereDiameter => "CALSPHEREDIAMETER";
        public static String ToolChangers => "TOOLCHANGERS";
        public static String TouchSpeed => "TOUCHSPEED";
        public static String TouchSpeed1 => "TOUCHSPEED1";
        public static String TouchSpeed2 => "TOUCHSPEED2";
        public static String TouchSpeed3 => "TOUCHSPEED3";
        public static String TouchSpeed4 => "TOUCHSPEED4";
        public static String PrehitD => "PREHITD";
        public static String RetractD => "RETRACTD";
        public static String PrehitDistance => "PREHITDISTANCE";
        public static String RetractDistance => "RETRACTDISTANCE";

        /// <summary>
        /// Unlike the groups above and below, several of these tokens contain underscores.
        /// </summary>
        public static String NumberOfHitsOfSphere => "NUMBEROFHITSOFSPHERE";
        public static String ManualAlignPointId => "MAN_ALN_POINT";
        public static string TempAlignId => "TEMP_ALN";
        public static String ManualSphere1 => "MAN_SPH1";
        public static String DccSphere1 => "DCC_SPH1";
        public static String FinalAlignmentId => "FINAL_ALIGNMENT";
        public static String SphereDiameter => "SPHERE_D";

        public static String HitPointX => "HITPOINTX";
        public static String HitPointZ => "HITPOINTZ";
        public static String HitPointMinSY => "HITPOINTMINUSY";
        /// <summary>
        /// The F-prefixed tokens repeat the three above, each with an F in front.
        /// </summary>
        public static string FHitPointX => "FHITPOINTX";
        public static string FHitPointZ => "FHITPOINTZ";
        public static string FHitPointMinSY => "FHITPOINTMINUSY";
        public static string FirstOffset => "FIRSTOFFSET";
        public static string SecondOffset => "SECONDOFFSET";
    }
}
