/*
 * Builds point features, either from a measure-point instruction or from raw coordinates and a
 * direction. The six static fields hold the last location and direction and are shared by all
 * three methods. Each call overwrites only the components it is given and reuses the stored values
 * for null ones, so the order of calls decides the defaults. The instruction overload first
 * appends the instruction's property elements to the caller's list, then builds an auto vector
 * point from the nominal surface point.
 */
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Extensions;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.MeasuredFeatures;

namespace PcDmisDispatcher;

public static class MeasuredFeaturesDispatcher
{
    /// <summary>
    /// The last known location (X, Y, Z) and direction (I, J, K) are written by both point builders
    /// and kept between calls for the life of the process; the direction starts as (0, 0, 1).
    /// </summary>
    private static double currentX = 0;
    private static double currentY = 0;
    private static double currentZ = 0;
    private static double currentI = 0;
    private static double currentJ = 0;
    private static double currentK = 1;

    /// <summary>
    /// As a side effect, the property elements created for the instruction are added to
    /// elementList. The returned auto vector point has an empty ID and uses the nominal surface
    /// point's location and normal.
    /// </summary>
    public static Element CreateMeasuredPoint(ISdcMetILInstruction instruction, List<Element> elementList)
    {
        var instructionPropertyList = InstructionProperties.CreateInstructionProperties(instruction);

        if (instructionPropertyList != null)
        {
            elementList.AddRange(instructionPropertyList);
        }

        var sdcMeasurePoint = instruction as SdcMeasurePoint;

        return CreateAutoVectorPoint(
            sdcMeasurePoint.NominalSurfacePoint.Location.X(),
            sdcMeasurePoint.NominalSurfacePoint.Location.Y(),
            sdcMeasurePoint.NominalSurfacePoint.Location.Z(),
            sdcMeasurePoint.NominalSurfacePoint.Normal.X(),
            sdcMeasurePoint.NominalSurfacePoint.Normal.Y(),
            sdcMeasurePoint.NominalSurfacePoint.Normal.Z(),
            "");
    }

    /// <summary>
    /// A null argument keeps the stored value. For example, after (10, 20, 30, 0, 0, 1), a call
    /// with (null, 5, null, null, null, null) builds the point at (10, 5, 30) with direction (0, 0,
    /// 1).
    /// </summary>
    public static Element CreateAutoVectorPoint(double? x, double? y, double? z, double? i, double? j, double? k, string id)
    {
        if (x.HasValue)
        {
            currentX = x.Value;
        }
        if (y.HasValue)
        {
            currentY = y.Value;
        }
        if (z.HasValue)
        {
            currentZ = z.Value;
        }
        if (i.HasValue)
        {
            currentI = i.Value;
        }

        if (j.HasValue)
        {
            currentJ = j.Value;
        }
        if (k.HasValue)
        {
            currentK = k.Value;
        }

        // The measured, theoretical and target points, both vectors and the single basic hit all
        // come from the same current values, so the nominal and measured data match; every other
        // setting is a fixed constant.
        return new AutoVectorPoint()
        {
            ID = id,
            UID = "",
            CoordinateType = CoordinateTypeEnum.CARTESIAN,
            MeasPoint = new VectorPoint(new Point(currentX, currentY, currentZ), new Vector(currentI, currentJ, currentK)),
            TheoPoint = new VectorPoint(new Point(currentX, currentY, currentZ), new Vector(currentI, currentJ, currentK)),
            TargetPoint = new VectorPoint(new Point(currentX, currentY, currentZ), new Vector(currentI, currentJ, currentK)),
            ReportVector = new Vector(currentI, currentJ, currentK),
            UpdateVector = new Vector(currentI, currentJ, currentK),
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

    /// <summary>
    /// This writes the same static fields as CreateAutoVectorPoint, so a call to either one changes
    /// the defaults for the other. It returns a simpler MeasuredPoint that has only the measured
    /// and theoretical points and one hit.
    /// </summary>
    public static Element CreateMeasuredPoint(double? x, double? y, double? z, double? i, double? j, double? k, string id)
    {
        if (x.HasValue)
        {
            currentX = x.Value;
        }
        if (y.HasValue)
        {
            currentY = y.Value;
        }
        if (z.HasValue)
        {
            currentZ = z.Value;
        }
        if (i.HasValue)
        {
            currentI = i.Value;
        }

        if (j.HasValue)
        {
            currentJ = j.Value;
        }
        if (k.HasValue)
        {
            currentK = k.Value;
        }

        return new MeasuredPoint()
        {
            ID = id,
            UID = "",
            CoordinateType = CoordinateTypeEnum.CARTESIAN,
            MeasPoint = new VectorPoint(new Point(currentX, currentY, currentZ), new Vector(currentI, currentJ, currentK)),
            TheoPoint = new VectorPoint(new Point(currentX, currentY, currentZ), new Vector(currentI, currentJ, currentK)),
            Hits = new BasicHits()
            {
                new BasicHit(new VectorPoint(currentX, currentY, currentZ, currentI, currentJ, currentK), new VectorPoint(currentX, currentY, currentZ, currentI, currentJ, currentK), LearnModeEnum.NORMAL, true)
            }
        };
    }
}
