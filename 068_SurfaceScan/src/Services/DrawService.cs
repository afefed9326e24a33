/*
 * Draws and clears the topography region of interest for a SurfaceScan command in the live image
 * view. The point arrives in part coordinates and is converted to machine coordinates through the
 * command's current alignment before drawing. Redraw clears the previous region and the CAD
 * selection first, so only the new region shows.
 */
using System.Windows;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.MathTools;
using static CytaVik.Toolkit.MathTools.Transform;
using static CytaVik.Toolkit.LiveImageView.ILiveImageViewManager;

namespace SurfaceScan.Services
{
    public static class DrawService
    {
        public static void ShowTopographyROI(CytaVik.CustomCommands.SurfaceScan ownerCommand,
                                             Point3 ROIPoint,
                                             double roiWidthInRoutineUnit,
                                             double roiHeightInRoutineUnit)
        {
            var liveImageViewManager = ownerCommand.CommandManager.PartProgramManager.LiveImageViewManager;
            if (null == liveImageViewManager)
                return;

            // The clone is what gets drawn when there is no alignment, so the part coordinates are
            // then used unchanged; when there is one, TransformPartToMachine overwrites the clone
            // through the out parameter.
            Point3 ROIPointInMachine = (Point3)ROIPoint.Clone();
            var alignment = ownerCommand.CurrentAlignment;
            alignment?.TransformPartToMachine(TransformOptions.DO_TRANS, ROIPoint, out ROIPointInMachine, WorkPlanes.WORKPLANE_ANY);

            // Width and height are passed in routine units without conversion; only the point is
            // transformed.
            liveImageViewManager.showTopographyROI(ownerCommand, ROIPointInMachine, roiWidthInRoutineUnit, roiHeightInRoutineUnit);
        }

        public static void Redraw(CytaVik.CustomCommands.SurfaceScan ownerCommand, Point3 ROIPoint, double roiWidthInRoutineUnit, double roiHeightInRoutineUnit)
        {
            ClearTopographyROI(ownerCommand);
            UnselectAllCadElements(ownerCommand);
            ShowTopographyROI(ownerCommand, ROIPoint, roiWidthInRoutineUnit, roiHeightInRoutineUnit);


        }
        public static void ClearTopographyROI(CytaVik.CustomCommands.SurfaceScan ownerCommand) => ownerCommand.CommandManager.PartProgramManager.LiveImageViewManager.clearTopographyROI();

        public static void UnselectAllCadElements(CytaVik.CustomCommands.SurfaceScan ownerCommand)
        {
            ownerCommand.CommandManager.PartProgramManager.CADManager.CADElemsUnSelectAll(true);

        }
    }
}
