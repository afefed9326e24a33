/*
 * Draws blade sections as points in the CAD graphics of the owning command, and can clear that
 * command's graphics. DrawSectionsOnCad draws in yellow through DrawSections. DrawSections sets
 * the draw colour, then passes only the selected sections to DrawSection. DrawSection sets the
 * colour again, can label the section at its first point, and then draws a copy of each point.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.Graphics;
using CytaVik.Toolkit.MathTools;

namespace BladeScanRT.Services
{
    public static class CadDrawService
    {
        public static void DrawSectionsOnCad(CytaVik.CustomCommands.BladeScanRT ownerCommand, ObservableCollection<BladeSection> sections, bool drawLabel = false)
        {
            var gMgr = ownerCommand.CommandManager.PartProgramManager.GraphicsManager;

            DrawSections(ownerCommand, sections, System.Drawing.Color.Yellow, drawLabel);
        }

        /// <summary>
        /// Returns without drawing when the section is null.
        /// </summary>
        public static void DrawSection(CytaVik.CustomCommands.BladeScanRT ownerCommand, BladeSection section, Color color, bool drawLabel = false)
        {
            if (section == null) return;

            IGraphicsManager gMgr = ownerCommand.CommandManager.PartProgramManager.GraphicsManager;

            // Labelling reads Points[0], so the section needs at least one point when drawLabel is
            // true.
            if (drawLabel == true)
            {
                Point3 pos = new Point3(section.Points[0].X, section.Points[0].Y, section.Points[0].Z); ;
                string name = section.Name;
                gMgr.DrawText(ownerCommand, pos, name, pos);
            }

            // The colour is set again here because DrawSection can also be called on its own,
            // outside DrawSections.
            setCurrentColor(gMgr, color);
            foreach (Point3 p in getPoints(section))
            {
                // The point size is read again for every point. A zero or negative setting falls
                // back to 0.1, so for example -1 draws at 0.1.
                double pointSize = ownerCommand.CommandManager.PartProgramManager.CurrentSettings.DrawPointSize;
                if (pointSize <= 0.0)
                {
                    pointSize = 0.1;
                }

                gMgr.DrawPoint(ownerCommand, p, pointSize);
            }
        }

        public static void ClearDraw(CytaVik.CustomCommands.BladeScanRT ownerCommand)
        {
            ownerCommand.CommandManager.PartProgramManager.GraphicsManager.ClearCommandGraphics(ownerCommand);
        }

        public static void DrawSections(CytaVik.CustomCommands.BladeScanRT ownerCommand, ObservableCollection<BladeSection> sections, Color color, bool drawLabel = false)
        {
            setCurrentColor(ownerCommand.CommandManager.PartProgramManager.GraphicsManager, color);

            // Unselected sections are skipped, so an empty or fully unselected collection draws
            // nothing.
            for (int i = 0; i < sections.Count; i++)
            {
                if (sections[i].Selected == true)
                {
                    DrawSection(ownerCommand, sections[i], color, drawLabel);
                }
            }
        }
        #region Helper

        private static void setCurrentColor(IGraphicsManager gMgr, Color color)
        {
            var dParams = new DrawParams
            {
                Color = color
            };

            gMgr.SetDrawParams(dParams);
        }

        /// <summary>
        /// Builds a new Point3 list from each section point's X, Y and Z, keeping the order of
        /// section.Points.
        /// </summary>
        private static IEnumerable<Point3> getPoints(BladeSection section)
        {
            List<Point3> points = new List<Point3>();
            for (int i = 0; i < section.Points.Count; i++)
            {
                Point3 point = new Point3(section.Points[i].X, section.Points[i].Y, section.Points[i].Z);

                points.Add(point);
            }
            return points;
        }

        #endregion Helper
    }
}
