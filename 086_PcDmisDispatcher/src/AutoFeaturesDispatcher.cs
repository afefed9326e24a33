/*
 * Builds auto vector point elements from measure-point instructions or from raw coordinates, and
 * converts instruction values to inches when the settings ask for it. The instruction path copies
 * the location and normal of the nominal surface point and passes them to the coordinate overload,
 * which merges them into static current values. Those values persist across calls, so any
 * coordinate passed as null reuses the last value given, starting from the origin with normal (0,
 * 0, 1).
 */
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Extensions;
using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher
{
    public static class AutoFeaturesDispatcher
    {
        /// <summary>
        /// Last position and normal used; they are shared by all calls and never reset in this
        /// class.
        /// </summary>
        private static double currentX = 0;
        private static double currentY = 0;
        private static double currentZ = 0;
        private static double currentI = 0;
        private static double currentJ = 0;
        private static double currentK = 1;
   
        public static void ConvertValuesAccordingToSettings(ISdcMetILInstruction instruction, bool isInch)
        {
            // Nothing is converted when the settings are not in inches.
            if (!isInch) return;

            // Point-specific conversion runs first, then the shared instruction properties are
            // converted too.
            if (instruction is SdcMeasurePoint) (instruction as SdcMeasurePoint).ToInch();
            else if (instruction is SdcManualMeasurePoint) (instruction as SdcManualMeasurePoint).ToInch();

            InstructionProperties.ToInch(instruction, isInch);
        }

        public static Element CreateAutoVectorPoint(ISdcMetILInstruction instruction, List<Element> elementList)
        {
            var props = InstructionProperties.CreateInstructionProperties(instruction);
            // Property elements go into the caller's list before the point is returned, so they
            // come ahead of it if the caller appends the point afterwards.
            if (props != null) elementList.AddRange(props);
            var eleSdcMeasurePoint = instruction as SdcMeasurePoint;
            var eleSdcManualMeasurePoint = instruction as SdcManualMeasurePoint;
            ISdcVector3 v1 = null, v2 = null;
            if (eleSdcMeasurePoint != null) 
            { 
                v1 = eleSdcMeasurePoint.NominalSurfacePoint.Location; 
                v2 = eleSdcMeasurePoint.NominalSurfacePoint.Normal; 
            }
            else if(eleSdcManualMeasurePoint != null) 
            { 
                v1 = eleSdcManualMeasurePoint.NominalSurfacePoint.Location; 
                v2 = eleSdcManualMeasurePoint.NominalSurfacePoint.Normal; 
            }
            // If the instruction is neither point type, v1 and v2 stay null and this call throws.
            return CreateAutoVectorPoint(v1.X(), v1.Y(), v1.Z(), v2.X(), v2.Y(), v2.Z(), "");
        }

        public static Element CreateAutoVectorPoint(double? x, double? y,double? z, double? i, double? j, double? k, string id)
        {
            // Null components keep their previous value: after a call with (1, 2, 3, 0, 0, 1), a
            // call with (5, null, null, null, null, null) gives point (5, 2, 3) with normal (0, 0,
            // 1).
            if (x.HasValue) currentX = x.Value;
            if (y.HasValue) currentY = y.Value;
            if (z.HasValue) currentZ = z.Value;

            if (i.HasValue) currentI = i.Value;
            if (j.HasValue) currentJ = j.Value;
            if (k.HasValue) currentK = k.Value;

            // The measured, theoretical and target points share the same coordinates, and the
            // single basic hit repeats them.
            return new AutoVectorPoint()
            {
                ID = id,
                UID = "",
                CoordinateType = CoordinateTypeEnum.CARTESIAN,
                MeasPoint = new VectorPoint(new Point(currentX, currentY, currentZ), new Vector(currentI, currentJ, currentK)),
                TheoPoint = new VectorPoint(new Point(currentX, currentY, currentZ), new Vector(currentI, currentJ, currentK)),
                TargetPoint = new VectorPoint(new Point(currentX, currentY, currentZ), new Vector(currentI, currentJ, currentK)),
                ReportVector = new PcDmisDispatcher.Features.Vector(currentI, currentJ, currentK),
                UpdateVector = new PcDmisDispatcher.Features.Vector(currentI, currentJ, currentK),
                FindNomsType = FindNomsTypeEnum.NOMINALS,
                ThicknessType = ThicknessTypeEnum.THEO_THICKNESS,
                Thickness = 0,
                VoidDetect = false,
                GraphAanlysis = false,
                LocatorBmp = false,
                CommentField = "",
                MeasStrategy = "DEFAULT",
                DisplayProbeParams = true,
                DisplayAdvanceParams = false,
                DisplayHits = false,
                MoveType = MoveTypeEnum.NO,
                LocatorWav = false,
                BasicHits = new BasicHits()
                {
                    new BasicHit(new VectorPoint(currentX, currentY, currentZ, currentI, currentJ, currentK), new VectorPoint(currentX, currentY, currentZ, currentI, currentJ, currentK), LearnModeEnum.NORMAL, true)
                }
            };
        }
    }
}
