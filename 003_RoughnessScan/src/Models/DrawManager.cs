/*
 * Draws the boundary markers of a roughness scan through the owning command's graphics manager:
 * points as labelled spheres, normals as arrows, and scan lines. Every draw call first sets the
 * colour for the shapes that follow. Sizes are held in millimetres and converted to inches when
 * the part program uses inch units. drawBoundaries clears the command's earlier graphics and then
 * redraws each valid point.
 */
using System.Drawing;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Graphics;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using RoughnessClassLibrary;
using RoughnessScan.Views.MainView;
using Math = System.Math;

namespace RoughnessScan.Models
{
	public class DrawManager
	{
		/// <summary>
		/// Owning command: its command manager supplies the graphics manager, the settings and the
		/// unit, and all shapes are drawn and cleared under it.
		/// </summary>
		private readonly IToolkitCommand ownerCommand;

		// Drawing Colors
		public Color SupportPointColor { get; set; } = Color.Black;
		public Color DirectionPointColor { get; set; } = Color.Black;
		public Color StartPointColor { get; set; } = Color.Black;
		public Color SupportPointVectorColor { get; set; } = Color.SteelBlue;
		public Color DirectionPointVectorColor { get; set; } = Color.Red;
		public Color ScanLineVectorColor { get; set; } = Color.Green;

		// Drawing Sizes
		public double PointDiameterInMm { get; set; } = 1;
		public double VectorLengthInMm { get; set; } = 5;
		public double ScanLineEndPointDiameterInMm { get; set; } = 0.25;

		public DrawManager(IToolkitCommand ownerCommand)
		{
			this.ownerCommand = ownerCommand;
			// Replaces the 1 mm default with the part program's point-size setting once, at
			// construction; later changes to that setting are not read.
			PointDiameterInMm = ownerCommand.CommandManager.PartProgramManager.CurrentSettings.DrawPointSize;
		}

		/// <summary>
		/// pointSize is passed straight through, so callers give it in the program's units; the
		/// label is anchored at the sphere's centre.
		/// </summary>
		public void drawPoint(Point3 point, string label, double pointSize, Color color)
		{
			var graphicManager = ownerCommand.CommandManager.PartProgramManager.GraphicsManager;
			graphicManager.SetDrawParams(new DrawParams { Color = color });

			graphicManager.DrawSphere(ownerCommand, new Point3(point), pointSize, 20);
			if (!string.IsNullOrEmpty(label))
			{
				graphicManager.DrawText(ownerCommand, new Point3(point), label, new Point3(point));
			}
		}

		public void drawVector(Point3 point, Point3 vector, double vectorLength, Color color)
		{
			// A vector whose components all fall below the precision threshold has no direction to
			// show, so nothing is drawn.
			if (Math.Abs(vector.I) < RoughnessMath.DoublePrecision
			    && Math.Abs(vector.J) < RoughnessMath.DoublePrecision
			    && Math.Abs(vector.K) < RoughnessMath.DoublePrecision)
			{
				return;
			}

			var graphicManager = ownerCommand.CommandManager.PartProgramManager.GraphicsManager;
			graphicManager.SetDrawParams(new DrawParams { Color = color });
			graphicManager.DrawArrow(ownerCommand, point, vector, vectorLength, true, true);
		}

		public void drawScanLine(Point3 point1, Point3 point2, Color color, string label, bool drawEndPoint = false)
		{
			var graphicManager = ownerCommand.CommandManager.PartProgramManager.GraphicsManager;
			graphicManager.SetDrawParams(new DrawParams { Color = color });

			if (drawEndPoint)
			{
				// Casts the owner to the RoughnessScan command to read the unit; any other command
				// type throws here.
				double pointSize = ((CytaVik.CustomCommands.RoughnessScan)ownerCommand).isPartProgramInUnitInch()
					? RoughnessMath.ConvertFromMmToInch(ScanLineEndPointDiameterInMm)
					: ScanLineEndPointDiameterInMm;
				drawPoint(point1, null, pointSize, color);
				drawPoint(point2, null, pointSize, color);
			}

			graphicManager.DrawLine(ownerCommand, new Point3(point1), new Point3(point2));
			if (!string.IsNullOrEmpty(label))
			{
				graphicManager.DrawText(ownerCommand, new Point3(point1), label, new Point3(point1));
			}
		}

		/// <summary>
		/// Invalid points are skipped, and the start point gets no arrow. The direction arrow is
		/// drawn only for small holes, at half the normal length.
		/// </summary>
		public void drawBoundaries(VectorPoint supportPoint, VectorPoint directionPoint, VectorPoint startPoint,
			Point3 scanLineVector, SurfaceTypeEnum surfaceType = SurfaceTypeEnum.Plane, double holeDiameter = 0)
		{
			// Clearing first keeps repeated calls from stacking markers on top of earlier ones.
			clearDraw();

			bool inUnitInch = ((CytaVik.CustomCommands.RoughnessScan)ownerCommand).isPartProgramInUnitInch();
			// With inch units, the 1 mm default diameter and the 5 mm arrow length are converted
			// before drawing; in mm units they are used as they are.
			double pointDiameter = inUnitInch ? RoughnessMath.ConvertFromMmToInch(PointDiameterInMm) : PointDiameterInMm;
			double vectorLength = inUnitInch ? RoughnessMath.ConvertFromMmToInch(VectorLengthInMm) : VectorLengthInMm;

			if (!supportPoint.isInvalid())
			{
				drawPoint(supportPoint.getPoint(), supportPoint.getLabel(), pointDiameter, SupportPointColor);
				drawVector(supportPoint.getPoint(), supportPoint.getVector(), vectorLength, SupportPointVectorColor);
			}

			if (!directionPoint.isInvalid())
			{
				drawPoint(directionPoint.getPoint(), directionPoint.getLabel(), pointDiameter, DirectionPointColor);
				if (surfaceType == SurfaceTypeEnum.SmallHole)
				{
					drawVector(directionPoint.getPoint(), directionPoint.getVector(), vectorLength / 2, DirectionPointVectorColor);
				}
			}

			if (!startPoint.isInvalid())
			{
				drawPoint(startPoint.getPoint(), startPoint.getLabel(), pointDiameter, StartPointColor);
			}
		}

		public void clearDraw()
		{
			// Clears the graphics that the manager holds for this owner command.
			ownerCommand.CommandManager.PartProgramManager.GraphicsManager.ClearCommandGraphics(ownerCommand);
		}
	}
}
