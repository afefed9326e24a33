/*
 * Draws scan preview graphics (spheres, lines and text labels) through the part program's graphics
 * manager for the owning command. Each draw sets the colour first and then adds geometry tied to
 * the owner command, so clearDraw removes everything drawn here in one call.
 */
using RoughnessClassLibrary;
using System.Drawing;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command;

namespace ConstructedRoughnessScan.Models
{
    public class DrawManager
    {
        private readonly IToolkitCommand ownerCommand;

        public double PointDiameterInMm { get; set; } = 1.0;
        public double ScanLineEndPointDiameterInMm { get; set; } = 0.25;

        public DrawManager(IToolkitCommand ownerCommand)
        {
            this.ownerCommand = ownerCommand;
            // The settings' draw point size replaces the 1.0 default as soon as the manager is
            // built.
            PointDiameterInMm = ownerCommand.CommandManager.PartProgramManager.CurrentSettings.DrawPointSize;
        }

        public void drawPoint(Point3 point, string label, double pointSize, Color color)
        {
            var graph = ownerCommand.CommandManager.PartProgramManager.GraphicsManager;

            graph.SetDrawParams(new CytaVik.Toolkit.Graphics.DrawParams() { Color = color });
            graph.DrawSphere(ownerCommand, new Point3(point), pointSize, 20);
            if (!string.IsNullOrEmpty(label))
            {
                graph.DrawText(ownerCommand, new Point3(point), label, new Point3(point));
            }
        }

        public void drawScanLine(Point3 point1, Point3 point2, Color color, string label, bool drawEndPoint = false)
        {
            var graph = ownerCommand.CommandManager.PartProgramManager.GraphicsManager;
            graph.SetDrawParams(new CytaVik.Toolkit.Graphics.DrawParams() { Color = color });

            if (drawEndPoint)
            {
                // End point diameters are given in millimetres. In an inch part program the
                // diameter is converted so the spheres keep the same physical size, e.g. 0.25 mm
                // becomes about 0.00984 inch.
                var pointSize = (ownerCommand as CytaVik.CustomCommands.ConstructedRoughnessScan).isPartProgramInUnitInch() ? RoughnessMath.ConvertFromMmToInch(ScanLineEndPointDiameterInMm) : ScanLineEndPointDiameterInMm;
                // drawPoint sets the draw parameters again with the same colour, so the line drawn
                // afterwards keeps that colour.
                drawPoint(point1, null, pointSize, color);
                drawPoint(point2, null, pointSize, color);
            }
            
            graph.DrawLine(ownerCommand, new Point3(point1), new Point3(point2));
            if(!string.IsNullOrEmpty(label))
            {
                graph.DrawText(ownerCommand, new Point3(point1), label, new Point3(point1));
            }
        }

        public void clearDraw()
        {
            ownerCommand.CommandManager.PartProgramManager.GraphicsManager.ClearCommandGraphics(ownerCommand);
        }
    }
}
