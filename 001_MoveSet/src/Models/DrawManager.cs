/*
 * Draws lines, points and arrows into the graphics of the owning toolkit command, and erases them
 * again. Each draw method fetches the part program's graphics manager, sets the colour through
 * SetDrawParams, then issues its draw calls tagged with the owner command. clearDraw passes that
 * same owner command to ClearCommandGraphics. drawLine reuses drawVector to mark the direction of
 * its segment.
 */
namespace MoveSet.Models
{
    using System;
    using System.Drawing;
    using Base.MachineAccess;
    using CytaVik.Toolkit.Command;
    using CytaVik.Toolkit.Graphics;
    using CytaVik.Toolkit.MathTools;
    using CytaVik.Toolkit.Part_Program_Managment.Models;

    public class DrawManager
    {
        #region Properties

        private readonly IToolkitCommand ownerCommand;

        public Color SupportPointColor { get; set; } = Color.Black;
        public Color DirectionPointColor { get; set; } = Color.Black;
        public Color PointColor { get; set; } = Color.Green;
        /// <summary>
        /// Initialised from the part program's current DrawPointSize setting; drawPoint takes its
        /// size as a parameter and does not read this property.
        /// </summary>
        public double PointDiameterInMm { get; set; }

        #endregion;

        #region Methods

        #region Constructor
        public DrawManager(IToolkitCommand ownerCommand)
        {
            this.ownerCommand = ownerCommand;

            this.PointDiameterInMm = ownerCommand.CommandManager.PartProgramManager.CurrentSettings.DrawPointSize;
        }
        #endregion

        #region Draw
        public void drawLine(Point3 startPoint, Point3 endPoint, Color color)
        {
            IGraphicsManager graphicsManager = this.ownerCommand.CommandManager.PartProgramManager.GraphicsManager;

            graphicsManager.SetDrawParams(new DrawParams()
            {
                Color = color
            });

            graphicsManager.DrawLine(this.ownerCommand, startPoint, endPoint);

            // Adds an arrow at the midpoint, pointing from start to end, with a length of Norm()/8
            // of the segment. A segment whose Norm is 8 gets an arrow of length 1. A zero-length
            // segment gets no arrow, because drawVector skips it.
            this.drawVector((startPoint + endPoint) / 2.0,
                endPoint - startPoint,
                (endPoint - startPoint).Norm() / 8.0,
                color);
        }

        public void drawPoint(Point3 point, string label, double pointSize, Color color)
        {
            IGraphicsManager graphicsManager = this.ownerCommand.CommandManager.PartProgramManager.GraphicsManager;

            graphicsManager.SetDrawParams(new DrawParams()
            {
                Color = color
            });

            graphicsManager.DrawSphere(this.ownerCommand,
                new Point3(point),
                pointSize,
                20);

            // The label is placed at the point's own position, and only when it is non-empty.
            if (!string.IsNullOrEmpty(label))
            {
                graphicsManager.DrawText(this.ownerCommand,
                    new Point3(point),
                    label,
                    new Point3(point));
            }
        }

        public void drawVector(Point3 point, Point3 vector, double vectorLength, Color color)
        {
            // A vector with I, J and K all below 1.0E-04 in magnitude draws nothing, and no draw
            // parameters are set.
            if (Math.Abs(vector.I) < 1.0E-04 && Math.Abs(vector.J) < 1.0E-04 && Math.Abs(vector.K) < 1.0E-04)
            {
                return;
            }

            IGraphicsManager graphicsManager = this.ownerCommand.CommandManager.PartProgramManager.GraphicsManager;

            graphicsManager.SetDrawParams(new DrawParams()
            {
                Color = color
            });

            graphicsManager.DrawArrow(this.ownerCommand, point, vector, vectorLength, true, false);
        }
        #endregion

        #region Graphic Erase
        public void clearDraw()
        {
            this.ownerCommand.CommandManager.PartProgramManager.GraphicsManager.ClearCommandGraphics(this.ownerCommand);
        }
        #endregion;

        #endregion;
    }
}
