/*
 * Draws blade-scan geometry into the host graphics for one owning command. Points are drawn as
 * spheres with optional labels, vectors as arrows, and each section as small spheres with its name
 * at the first point. Each draw call reaches the graphics manager through the owner command's part
 * program manager and sets the draw color before drawing. clearDraw removes the graphics drawn for
 * that command. Colors and sizes are settable properties, and the point diameter comes from the
 * current settings at construction.
 */
namespace BladeScanRT.Models
{
    using System;
    using System.Drawing;
    using CytaVik.CustomCommands.Blade;
    using CytaVik.Toolkit.Command;
    using CytaVik.Toolkit.Graphics;
    using CytaVik.Toolkit.MathTools;

    public class DrawManager
    {
        /// <summary>
        /// Tolerance below which each vector component counts as zero.
        /// </summary>
        private const double ROUNDING_ERROR = 1e-05;

        private readonly IToolkitCommand ownerCommand;
        public Color SupportPointColor { get; set; } = Color.Black;

        public Color DirectionPointColor { get; set; }  = Color.Black;

        public Color StartPointColor { get; set; } = Color.Black;

        public Color SupportPointVectorColor { get; set; } = Color.SteelBlue;

        public Color DirectionPointVectorColor { get; set; } = Color.Red;

        public Color ScanLineVectorColor { get; set; } = Color.Green;

        public double PointDiameterInMm { get; set; } = 1.0;

        public double VectorLengthInMm { get; set; } = 5.0;

        public double ScanLineEndPointDiameterInMm { get; set; } = 0.25;

        public DrawManager(IToolkitCommand ownerCommand)
        {
            this.ownerCommand = ownerCommand;
            // Replaces the 1.0 default with the configured draw point size.
            this.PointDiameterInMm = this.ownerCommand.CommandManager.PartProgramManager.CurrentSettings.DrawPointSize;
        }

        public void drawPoint(Point3 point, string label, double pointSize, Color color)
        {
            // draw sphere...
            var graphicsManager = this.ownerCommand.CommandManager.PartProgramManager.GraphicsManager;
            // The color is set first so the following sphere and label are drawn with it.
            graphicsManager.SetDrawParams(new DrawParams() { Color = color });
            graphicsManager.DrawSphere(ownerCommand, new Point3(point), pointSize, 20);

            // write label...
            if (!string.IsNullOrEmpty(label))
            {
                graphicsManager.DrawText(ownerCommand, new Point3(point), label, new Point3(point));
            }
        }

        public void drawVector(Point3 point, Point3 vector, double vectorLength, Color color)
        {
            // don't show 0,0,0 vector arrow...
            if (Math.Abs(vector.I) < ROUNDING_ERROR && Math.Abs(vector.J) < ROUNDING_ERROR && Math.Abs(vector.K) < ROUNDING_ERROR)
                return;

            var graphicsManager = this.ownerCommand.CommandManager.PartProgramManager.GraphicsManager;
            graphicsManager.SetDrawParams(new DrawParams() { Color = color });
            graphicsManager.DrawArrow(ownerCommand, point, vector, vectorLength, true, true);
        }

        public void drawScanLine(Point3 point1, Point3 point2, Color color, string label, bool drawEndPoint = false)
        {
        }

        public void drawSection(BladeSection section, Color color, bool withLabel = true)
        {
            var graphicsManager = this.ownerCommand.CommandManager.PartProgramManager.GraphicsManager;

            // Each point is drawn at a fixed size of 3 with no label, whatever PointDiameterInMm
            // holds.
            foreach (var point in section.  Points)
                drawPoint(new Point3(point.X, point.Y, point.Z), null, 3, color);

            // label...
            var label = section.Name;
            // A label is drawn only when the name is non-empty and withLabel is true. The text is
            // anchored at the first point, so a labelled section must hold at least one point.
            if (!string.IsNullOrEmpty(label) & withLabel)
            {
                graphicsManager.DrawText(this.ownerCommand, new Point3(section.Points[0].X, section.Points[0].Y, section.Points[0].Z), label, new Point3(section.Points[0].X, section.Points[0].Y, section.Points[0].Z));
            }
        }

        public void clearDraw()
        {
            this.ownerCommand.CommandManager.PartProgramManager.GraphicsManager.ClearCommandGraphics(this.ownerCommand);
        }
    }
}
