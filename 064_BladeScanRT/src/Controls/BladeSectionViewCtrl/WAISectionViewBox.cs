/*
 * Displays blade section geometry (curves, circles, lines, points and control point circles) in a
 * zoomable, pannable picture box, and lets the user drag speed zone circles and a clear-move path
 * with the mouse. Painting and mouse hit testing share one world-to-screen mapping. calcScale fits
 * the widest and tallest curve to the control, calcOffset centres the last curve, and
 * MyScalePercentage plus MyOffsetX/MyOffsetY add user zoom and pan on top. Mouse handlers convert
 * pixels with translatePoint and translateLength, change the shared geometry objects in place, and
 * report new radii and distances through the events. Objects are found by their Name strings, so
 * callers must add them under the names the properties search for.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace BladeScanRT.Controls.BladeSectionViewCtrl
{
    /// <summary>
    /// In world coordinates Y grows upward. Every draw call negates Y and translatePoint negates it
    /// back, so callers supply geometry in a mathematical orientation while GDI+ draws with Y
    /// pointing down.
    /// </summary>
    public class WAISectionViewBox : PictureBox
    {
        #region "Event arguments"
        /// <summary>
        /// Carries the point for NewControlPointCreated. The setter is private, so handlers can
        /// read the point but cannot replace it.
        /// </summary>
        public class NewControlPointCreatedEventArgs : EventArgs
        {
            public Point2D Point { get; private set; }

            public NewControlPointCreatedEventArgs(Point2D point)
            {
                Point = point;
            }
        }

        /// <summary>
        /// Carries the distance between the center line and the dragged clear-move path, as
        /// computed in OnMouseMove.
        /// </summary>
        public class ClearDistanceChangedEventArgs : EventArgs
        {
            public double ClearDistance { get; private set; }

            public ClearDistanceChangedEventArgs(double clearDistance)
            {
                ClearDistance = clearDistance;
            }
        }

        public delegate void NewControlPointCreatedEventHandler(object sender, NewControlPointCreatedEventArgs e);

        public delegate void ClearDistanceEventHandler(object sender, ClearDistanceChangedEventArgs e);

        public delegate void CPZoneChangeEventHandler(object sender, CPZoneChangedEventArgs e);

        /// <summary>
        /// Raised only through RaiseNewControlPointCreatedEvent. The mouse handlers in this control
        /// raise the other two events but not this one.
        /// </summary>
        public event NewControlPointCreatedEventHandler NewControlPointCreated;

        protected virtual void OnNewControlPointCreatedEvent(NewControlPointCreatedEventArgs e)
        {
            // The null-conditional invoke skips the call when no handler is attached, so raising
            // with no subscribers does nothing.
            NewControlPointCreated?.Invoke(this, e);
        }

        /// <summary>
        /// Wraps the point in new event args and passes them to the overridable
        /// OnNewControlPointCreatedEvent, so subclasses can intercept the raise.
        /// </summary>
        public void RaiseNewControlPointCreatedEvent(Point2D point)
        {
            // Do a "Safe" invocation of the event.
            NewControlPointCreatedEventArgs e1 = new NewControlPointCreatedEventArgs(point);
            OnNewControlPointCreatedEvent(e1);
        }

        /// <summary>
        /// Raised on every mouse move while the clear-move path is dragged, so handlers receive
        /// many intermediate values per drag, not only the final one.
        /// </summary>
        public event ClearDistanceEventHandler ClearDistanceChanged;

        protected virtual void OnClearDistanceChangedEvent(ClearDistanceChangedEventArgs e)
        {
            ClearDistanceChanged?.Invoke(this, e);
        }

        public void RaiseClearDistanceChangedEvent(double clearDist)
        {
            ClearDistanceChangedEventArgs e1 = new ClearDistanceChangedEventArgs(clearDist);
            OnClearDistanceChangedEvent(e1);
        }

        /// <summary>
        /// Zone types sent by this control: 0 for the fast speed zone, 1 for the slowdown zone, and
        /// 2 for control point circles. When a slow speed circle is dragged, type 1 is sent with
        /// the derived slowdown radius. CpIndex is activeCPIndex, except for the single-line
        /// slowdown drag, which sends 0.
        /// </summary>
        public class CPZoneChangedEventArgs : EventArgs
        {
            public double Radius { get; }

            public int ZoneType { get; }

            public int CpIndex { get; }

            public CPZoneChangedEventArgs(double radius, int zoneType, int cpIndex)
            {
                Radius = radius;
                ZoneType = zoneType;
                CpIndex = cpIndex;
            }
        }

        /// <summary>
        /// Raised repeatedly during circle drags in OnMouseMove, and once on left release when a
        /// preview circle is committed in AddControlPointMode.
        /// </summary>
        public event CPZoneChangeEventHandler CPZoneChanged;

        protected virtual void OnCPZoneChangedEvent(CPZoneChangedEventArgs e)
        {
            CPZoneChanged?.Invoke(this, e);
        }

        public void RaiseCPZoneChangedEvent(double radius, int zoneType, int cpIndex)
        {
            // Do a "Safe" invocation of the event.
            CPZoneChangedEventArgs e1 = new CPZoneChangedEventArgs(radius, zoneType, cpIndex);
            OnCPZoneChangedEvent(e1);
        }
        #endregion

        #region "Default property"
        #region "globle value"
        /// <summary>
        /// Each button flag stays true from that button's press to its release. The zoom window
        /// starts only while both flags are true at the same time.
        /// </summary>
        private bool leftButtonPressed;
        private bool rightButtonPressed;
        /// <summary>
        /// Screen pixel corners of the right-drag zoom rectangle. Both are reset to 0,0 whenever a
        /// zoom finishes or is abandoned.
        /// </summary>
        private Point startMouseLocation;
        private Point currentZoomMouseLocation;
        /// <summary>
        /// Last pan position in pixels. Each pan step measures from it and then moves it to the
        /// cursor, so offsets accumulate move by move rather than from the press point.
        /// </summary>
        private Point currentPanMouseLocation;

        /// <summary>
        /// These lists hold the displayed geometry. Objects are looked up by Name through the
        /// search methods and changed in place by dragging, so callers that keep references see the
        /// new radii and end points.
        /// </summary>
        private readonly List<Curve2D> curvesList = new List<Curve2D>();
        private readonly List<Circle2D> circlesList = new List<Circle2D>();
        private readonly List<Line2D> linesList = new List<Line2D>();
        private readonly List<Point2D> pointsList = new List<Point2D>();
        /// <summary>
        /// Control point circles are kept apart from circlesList. They are hit-tested in their own
        /// loop, drawn by drawControlPoints, removed only by clearAllNewControlPoints, and left as
        /// they are by rotateAllFeatures.
        /// </summary>
        private readonly List<Circle2D> controlPointList = new List<Circle2D>();

        #endregion

        /// <summary>
        /// Set only when a control point circle is grabbed and not cleared afterwards. Later fast
        /// and slow zone events therefore carry the last grabbed index, or -1 if no control point
        /// was ever grabbed.
        /// </summary>
        private int activeCPIndex = -1;

        #region "local values(hidden)"

        /// <summary>
        /// Multiplier on the fit scale from calcScale; 0.9 shows the largest curve at 90 percent of
        /// the control. zoomIn, zoomOut, zoomFit and the zoom window change only this value and the
        /// user offsets.
        /// </summary>
        public double MyScalePercentage { get; set; } = 0.9;  //scale percentage

        #endregion

        #region "local values (visible)"
        /// <summary>
        /// ScaleAll and the offsets below are written by initDraw on each paint. The draw methods
        /// read them to turn pixel sizes into world units. They stay 0 until the first paint.
        /// </summary>
        public double ScaleAll { get; private set; }

        public double ScaleX { get; private set; }

        public double ScaleY { get; private set; }

        public double OffsetX { get; private set; }

        public double OffsetY { get; private set; }

        /// <summary>
        /// User pan in world units, added to the centring offset from calcOffset in both initDraw
        /// and translatePoint. zoomFit sets both back to 0.
        /// </summary>
        public double MyOffsetX { get; set; }

        public double MyOffsetY { get; set; }

        public double RotateAngle { get; set; }

        public double MyRotateAngle { get; set; }

        public bool EnabledSmartFind { get; set; }

        public bool EnabledPanMove { get; set; }

        public bool EnabledZoomWindow { get; set; }

        public bool AdvancedCpMode { get; set; }

        public bool EditControlPointMode { get; set; } //--enable to edit the zones' size both fast and slow

        public bool AddControlPointMode { get; set; } //--enable to pick up and move the control point to add or cancel additional contol points

        /// <summary>
        /// Length of PathLine1, whose end point OnMouseMove moves while the clear-move path is
        /// dragged. A line named PathLine1 must exist, because searchLine returns null when none
        /// matches.
        /// </summary>
        public double ClearDistance => PathLine1.Length;

        /// <summary>
        /// Both radius properties need their named circle in circlesList, since the search returns
        /// null when no circle matches.
        /// </summary>
        public double FastSpeedZoneRadius => FastSpeedCircle.Radius;

        public double SlowSpeedZoneRadius => SlowSpeedCircle.Radius;

        //fast speed zone
        public Circle2D FastSpeedCircle => searchCircle("FASTSPEEDZONE");

        //slowdown zone
        public Circle2D SlowDownCircle => searchCircle("SLOWDOWNZONE");

        //slow speed zone
        public Circle2D SlowSpeedCircle => searchCircle("SLOWSPEEDZONE");

        /// <summary>
        /// The LE and TE circle pairs are used in FullSectionScan mode, where dragging one circle
        /// copies its radius to its counterpart.
        /// </summary>
        public Circle2D LeSlowDownCircle => searchCircle("LESLOWDOWNZONE");

        public Circle2D LeSlowSpeedCircle => searchCircle("LESLOWSPEEDZONE");

        public Circle2D TeSlowDownCircle => searchCircle("TESLOWDOWNZONE");

        public Circle2D TeSlowSpeedCircle => searchCircle("TESLOWSPEEDZONE");

        /// <summary>
        /// Each of these properties runs a linear search by exact Name on every read, so reading
        /// one repeatedly inside a loop repeats the search.
        /// </summary>
        public Line2D CenterLine => searchLine("CenterLine");

        public Line2D ClearMovePathLine => searchLine("ClearMovePathLine");

        public Line2D PathLine1 => searchLine("PathLine1");

        public Line2D PathLine2 => searchLine("PathLine2");

        public Point2D LeMovePoint => searchPoint("LEMOVEPOINT");

        public Point2D TeMovePoint => searchPoint("TEMOVEPOINT");

        /// <summary>
        /// Direction used to push PathLine1 and PathLine2 away from their start points, and to tell
        /// which side of the center line the cursor is on. The end points move by SurfaceVec times
        /// the distance, so the path length equals that distance only when SurfaceVec has unit
        /// length.
        /// </summary>
        public Point2D SurfaceVec { get; set; }

        public double ZAngle { get; set; }

        /// <summary>
        /// True from the moment both buttons are down until the zoom is applied or abandoned. While
        /// it is true the cursor is clipped by Lock and the hit testing in OnMouseMove is skipped.
        /// </summary>
        public bool ZoomWindowNow { get; private set; }

        public int ControlPointCount => controlPointList.Count;

        /// <summary>
        /// Center of the dotted preview circle in AddControlPointMode. When it is null, no preview
        /// circle is created.
        /// </summary>
        public Point2D ControlPointCenter { get; set; }

        /// <summary>
        /// Switches drag handling between the single-line circles (FASTSPEEDZONE, SLOWDOWNZONE,
        /// SLOWSPEEDZONE and control points) and the four LE/TE circles.
        /// </summary>
        public bool FullSectionScan { get; set; }

        /// <summary>
        /// True only when no curves are loaded. Circles, lines and points alone still count as
        /// empty, because scale and centring come from curves.
        /// </summary>
        public bool IsEmpty => curvesList.Count == 0;

        //to calculate the max radius when pick up the circle
        public double MaxPickupCircleRadius { get; set; } = 0;
        #endregion
        #endregion

        #region "Constructor"
        /// <summary>
        /// These styles make the control paint everything itself in OnPaint into an off-screen
        /// buffer, which avoids flicker from the many Invalidate calls made during mouse moves.
        /// </summary>
        public WAISectionViewBox()
        {
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.DoubleBuffer, true);
        }
        #endregion

        #region "Override function"
        protected override void OnPaint(PaintEventArgs pe)
        {
            // The geometry is drawn first and the PictureBox base painting runs afterwards on the
            // same event args.
            drawAll(pe);
            base.OnPaint(pe);
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            Cursor = Cursors.Hand;
            // Focus is taken only in AddControlPointMode. In other modes hovering does not take
            // focus from other controls.
            if (AddControlPointMode)
            {
                Focus();
            }

            base.OnMouseEnter(e);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            activeCircle = null; //--if the mouse is out of the control, reset the active circle
            // Repaint so the dotted preview circle disappears at once.
            Invalidate();

            base.OnMouseLeave(e);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);

            // A double click undoes all pan and zoom through zoomFit. Rotation and the geometry
            // itself are left unchanged.
            zoomFit();
            Invalidate();
        }
        #endregion

        #region "Pan and Zoom"
        //****************************************************************
        //  OnMouseDown -- determine if left button or right button is clicked.
        //  If the left button is clicked, set leftButtonPressed to true.
        //  If the right button is clicked, capture the beginning of the window
        //****************************************************************
        protected override void OnMouseDown(MouseEventArgs e)
        {
            // A disabled control ignores presses completely. The return comes before the try, so
            // the finally block with Capture and the base call does not run either.
            if (!Enabled)
            {
                return;
            }
            try
            {
                if (e.Button == MouseButtons.Left)
                {
                    leftButtonPressed = true;
                    // The pan anchor is reset on every left press, so the first pan move measures
                    // from here rather than from where an earlier drag ended.
                    currentPanMouseLocation = new Point(e.X, e.Y);
                }

                //  MouseDown set the beginning of the Zoom Window
                //  The start location captured represents the upper left hand 
                //  corner of the window to be zoomed
                //
                //  If the button clicked was the right button, 
                //  Set the start screen coordinate values
                //  Set the current screen coordinate values
                if (e.Button == MouseButtons.Right)
                {
                    rightButtonPressed = true;
                    // A right press alone only records the corners. The zoom window does not start
                    // until the left button is also held.
                    startMouseLocation = new Point(e.X, e.Y);
                    currentZoomMouseLocation = new Point(e.X, e.Y);

                    Invalidate();
                }

                //if zoomwindow .
                if (leftButtonPressed && rightButtonPressed)
                {
                    // Lock clips the cursor to the control so the rectangle corner cannot leave it
                    // while dragging. Pressing left then right, or right then left, gives the same
                    // result, because this check runs after either press.
                    Lock();
                    ZoomWindowNow = true;
                }
            }
            catch (Exception)
            {
                return;
            }
            finally
            {
                // Capture keeps mouse messages coming to this control while a button is held, even
                // if the cursor leaves it. OnMouseUp sets it back to false.
                Capture = true;
                base.OnMouseDown(e);
            }
        }


        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (!Enabled)
            {
                return;
            }
            // Unlike OnMouseDown, the base handler runs before any state changes, so MouseUp
            // subscribers still see the flags and offsets as they were during the drag.
            base.OnMouseUp(e);
            try
            {
                if (e.Button == MouseButtons.Left)
                {
                    leftButtonPressed = false;

                    // Left is released after the right release has already applied the zoom, so
                    // this ends the zoom sequence. The return still passes through finally, which
                    // unlocks and repaints again.
                    if (ZoomWindowNow && !rightButtonPressed)
                    {
                        startMouseLocation.X = 0;
                        startMouseLocation.Y = 0;
                        currentZoomMouseLocation.X = 0;
                        currentZoomMouseLocation.Y = 0;
                        ZoomWindowNow = false;
                        Invalidate();

                        UnLock();
                        return;
                    }
                    //Enable to add the active control point into the added control point list
                    if (AddControlPointMode && !ZoomWindowNow && ! panMove && ! holdingObject && activeCircle != null)
                    {
                        // Commits the preview: a black copy becomes selectedCircle, which drawAll
                        // shows in AddControlPointMode, and its radius is reported as zone type 2.
                        // The panMove and holdingObject checks stop a pan or a held object from
                        // being committed on release.
                        selectedCircle = (Circle2D) activeCircle.Clone();
                        selectedCircle.Color= Color.Black;
                        double r = activeCircle.Radius;

                        RaiseCPZoneChangedEvent(r, 2, activeCPIndex);

                        activeCircle = null;
                    }
                    // Ending any pan or hold here lets the next mouse move start hit testing
                    // again, because pickup runs only while HoldingObjectType is -1.
                    panMove = false;
                    holdingObject = false;
                    HoldingObjectType = -1;
                    activeCircle = null; 
                    activeLine = null;
                    // While the zoom window is still active (right button still down), its start
                    // corner is kept, so the rectangle survives releasing left first.
                    if (!ZoomWindowNow)
                    {
                        startMouseLocation.X = 0;
                        startMouseLocation.Y = 0;
                    }
                    Invalidate();

                }

                //if your released the right button and there is
                //no rectangle, remove the beginning capture
                //if you released the button and there is a rectangle, 
                //go ahead and zoom the window            
                if (e.Button == MouseButtons.Right)
                {
                    rightButtonPressed = false;

                    if (ZoomWindowNow)
                    {
                        //GET THE MINIMUM DISTANCE IN X DIRECTION
                        double dx = Math.Abs(startMouseLocation.X - currentZoomMouseLocation.X);

                        //GET THE MINIMUM DISTANCE IN Y DIRECTION
                        double dy = Math.Abs(startMouseLocation.Y - currentZoomMouseLocation.Y);

                        // A right click without a drag gives a zero size. The throw is caught
                        // below, which clears all zoom state and both button flags, and finally
                        // unlocks the cursor, so the click is simply discarded.
                        if (dx == 0 || dy == 0)
                        {
                            throw (new Exception("Zoom width or Zoom height is zero."));
                        }

                        //GET DIFFERENCE BETWEEN HEIGHT AND DY  
                        //(CURRENT WINDOW AND ZOOM WINDOW)
                        double xPercent = Width / dx;

                        //GET DIFFERENCE BETWEEN HEIGHT AND DX 
                        //(CURRENT WINDOW AND ZOOM WINDOW)
                        double yPercent = Height / dy;

                        //WHICH PERCENT IS SMALLER
                        double zp = Math.Min(xPercent, yPercent);

                        // zp is the factor that makes the dragged rectangle fill the control along
                        // its tighter side. Example: a 400x300 control and a 100x50 rectangle give
                        // ratios 4 and 6, so zp is 4 and a percentage of 0.9 becomes 3.6.
                        MyScalePercentage = MyScalePercentage * zp;

                        //==========================
                        //Determine and Set Offset Values
                        //==========================            

                        //GET SCREEN X,Y Of Start.. (Upper Left)
                        double startX = Math.Min(startMouseLocation.X, currentZoomMouseLocation.X);
                        // The top-left corner is the minimum of the two corners, so the rectangle
                        // can be dragged in any direction.
                        double startY = Math.Min(startMouseLocation.Y, currentZoomMouseLocation.Y);

                        //GET ZOOM WINDOW DIFFERENCE X,Y 
                        double zoomX = Math.Abs(currentZoomMouseLocation.X - startMouseLocation.X);
                        double zoomY = Math.Abs(currentZoomMouseLocation.Y - startMouseLocation.Y);

                        //GET CURRENT WINDOW DIFFERENCE X,Y                                       
                        // at this point width & height is the distance from the center of the control to it's border (on both sides)
                        // it is not the actual width & height
                        double currenWidthHeight = Width / 2.0;
                        // Half the control size is the pixel distance from its centre to an edge.
                        double currentHeight = Height / 2.0;

                        //FIND OFFSET, The amount of movement
                        // zoomX and zoomX is in screen pixels so we need to scall it down 
                        // by the zoom scale so that we are working in object units
                        //cwidthHeight and ZoomX must be on the same "scale" when working out
                        // this equation (other wise its not right       

                        //ensure field of view is centered
                        double diffX = (currenWidthHeight - (zoomX / 2.0));
                        // diffX is where the rectangle's left edge would sit if the rectangle were
                        // centred; offX is how far the real rectangle is from that position.
                        // Example: width 400 and a 100-wide rectangle starting at x 50 give diffX
                        // 150 and offX -100, which becomes -400 after scaling by zp 4.
                        double diffY = (currentHeight - (zoomY / 2.0));
                        //DETERMINE OFFSET DIFFERENCES 
                        double offX = startX - diffX;
                        double offY = startY - diffY;

                        //SCALE THE OFFSET DIFFERENCES
                        offX = offX * zp;
                        // Scaling by zp expresses the shift in pixels of the new zoom level.
                        offY = offY * zp;

                        // here our offset is in "pixels" we need to scall it down because when we use it,
                        // its expecting it to be in object "length" units
                        //translateLength is just our local unit-pixel conversion function
                        double scaledOffX = translateLength(offX);
                        // translateLength runs after MyScalePercentage was multiplied by zp, so
                        // the pixel shift is divided by the new scale before it is added to the
                        // user offsets.
                        double scaledOffY = translateLength(offY);

                        //ADD NEW OFFSETS TO EXISTING OFFSETS
                        MyOffsetX += scaledOffX;
                        MyOffsetY += scaledOffY;
                    }
                    else
                    {
                        startMouseLocation.X = 0;
                        startMouseLocation.Y = 0;
                        currentZoomMouseLocation.X = 0;
                        currentZoomMouseLocation.Y = 0;
                    }
                    // Reset only when the left button is already up. If left is still held,
                    // ZoomWindowNow stays true and the later left release ends the sequence in the
                    // earlier branch.
                    if (ZoomWindowNow && !leftButtonPressed)
                    {
                        startMouseLocation.X = 0;
                        startMouseLocation.Y = 0;
                        currentZoomMouseLocation.X = 0;
                        currentZoomMouseLocation.Y = 0;
                        ZoomWindowNow = false;

                        UnLock();
                    }
                    Cursor = Cursors.Hand;
                    Invalidate();


                }
            }
            catch (Exception)
            {
                // Any failure, including the zero-size throw, abandons the zoom and clears both
                // button flags.
                ZoomWindowNow = false;
                leftButtonPressed = false;
                rightButtonPressed = false;
                startMouseLocation.X = 0;
                startMouseLocation.Y = 0;
                currentZoomMouseLocation.X = 0;
                currentZoomMouseLocation.Y = 0;
                return;
            }
            finally
            {
                // Runs on every mouse-up, so the cursor clip ends even while the other button is
                // still held.
                UnLock();
                Invalidate();

                Capture = false;
            }
        }

        /// <summary>
        /// activeLine and activeCircle hold the object being dragged. In AddControlPointMode,
        /// activeCircle is instead the dotted preview circle, rebuilt on each move.
        /// </summary>
        Line2D activeLine = null;

        Circle2D activeCircle = null;

        /// <summary>
        /// Committed copy of the preview circle in AddControlPointMode; clearAllNewControlPoints
        /// sets it back to null.
        /// </summary>
        Circle2D selectedCircle = null;

        /// <summary>
        /// holdingObject and panMove are set during a drag and reset on left release. They stop a
        /// drag from being taken as a control point commit.
        /// </summary>
        bool holdingObject = false;

        bool panMove = false;
        /// <summary>
        /// Does three things in order: hit testing and dragging when EnabledSmartFind is on,
        /// panning while left is held, and updating the zoom rectangle. Pickup needs Ctrl with only
        /// the left button and runs only while HoldingObjectType is -1, so once an object is
        /// grabbed the others are ignored until release.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (!Enabled)
            {
                return;
            }
            //start
            if (EnabledSmartFind && !ZoomWindowNow)
            {
                PointF p1 = new PointF(e.X, e.Y);
                // point is the cursor position in world units, shared by all the hit tests below.
                Point2D point = translatePoint(p1);
                double scaleAll = 0, scaleX = 0, scaleY = 0;
                // scaleAll converts world units to pixels, so 4 / scaleAll is a 4-pixel pick
                // tolerance in world units. Example: a fit scale of 4 with percentage 0.9 gives
                // 3.6, so the tolerance is about 1.11 units.
                scaleAll = MyScalePercentage * calcScale(out scaleX, out scaleY);

                //Curve
                if (EnabledPickupCurve && HoldingObjectType == -1)
                {
                    foreach (Curve2D curve in curvesList)
                    {
                        // Curves only change color on hover; they are never grabbed.
                        bool rt = point.isClosestTo(curve, 4 / scaleAll);
                        curve.Color = rt ? ColorActiveCurve : ColorInactiveCurve;
                        Invalidate();
                    }
                }

                //Point
                if (EnabledPickupPoint && HoldingObjectType == -1 && AddControlPointMode)
                {
                    // The preview radius is the cursor's distance from ControlPointCenter, so the
                    // dotted circle always passes under the cursor.
                    if (ControlPointCenter!=null)
                    {
                        double distanceFromCenter=point.distanceTo(ControlPointCenter);
                        activeCircle=new Circle2D(ControlPointCenter, distanceFromCenter)
                        {
                            Color = ColorSelectedObject,
                            Name="ActiveControlPoint",
                            PenDashStyle=DashStyle.Dot
                        };
                    }

                    Invalidate();
                }

                //Line
                if (EnabledPickupLine && HoldingObjectType == -1 && !AddControlPointMode)
                {
                    foreach (Line2D line in linesList)
                    {
                        // Only the line named ClearMovePathLine reacts, and the LE and TE move
                        // points are colored together with it as one group.
                        if (line.Name == "ClearMovePathLine")
                        {
                            if (point.isClosestTo(line, 4 / scaleAll))
                            {
                                line.Color = ColorSelectedObject;

                                Point2D temp = LeMovePoint;
                                if (temp != null)
                                {
                                    temp.Color = ColorSelectedObject;
                                }

                                temp = TeMovePoint;
                                if (temp != null)
                                {
                                    temp.Color = ColorSelectedObject;
                                }


                                if (leftButtonPressed && !rightButtonPressed
                                    && Control.ModifierKeys == Keys.Control)
                                {
                                    // Grabbing the path sets type 0, which the drag block below
                                    // treats as the clear-move path.
                                    holdingObject = true;
                                    if (HoldingObjectType == -1)
                                        HoldingObjectType = 0;
                                    activeLine = line;
                                }
                            }
                            else
                            {
                                line.Color = ColorUnselectedObject;
                                Point2D temp = LeMovePoint;
                                if (temp != null)
                                {
                                    temp.Color = ColorUnselectedObject;
                                }

                                temp = TeMovePoint;
                                if (temp != null)
                                {
                                    temp.Color = ColorUnselectedObject;
                                }
                            }
                        }
                    }
                }

                //Circle
                if (EnabledPickupCircle && HoldingObjectType == -1 && !AddControlPointMode)
                {
                    for (int i = 0; i < circlesList.Count; i++)
                    {
                        // A circle within tolerance turns the selected color; every other circle
                        // is reset to the unselected color on each move.
                        if (point.isClosestTo(circlesList[i], 4 / scaleAll))
                        {
                            circlesList[i].Color = ColorSelectedObject;
                            if (leftButtonPressed && !rightButtonPressed && Control.ModifierKeys == Keys.Control)
                            {
                                // Which circles can be grabbed depends on FullSectionScan. In
                                // single-line mode, FASTSPEEDZONE gives type 1 and SLOWDOWNZONE or
                                // SLOWSPEEDZONE give type 2. In full section mode, the four LE and
                                // TE circles give type 2.
                                if (!FullSectionScan)
                                {
                                    //For Single Line. Pick up Circles
                                    if (circlesList[i].Name == "FASTSPEEDZONE" ||
                                        circlesList[i].Name == "SLOWDOWNZONE" ||
                                        circlesList[i].Name == "SLOWSPEEDZONE")
                                    {
                                        holdingObject = true;
                                        if (HoldingObjectType == -1)
                                            HoldingObjectType = circlesList[i].Name == "FASTSPEEDZONE" ? 1 : 2;
                                        activeCircle = circlesList[i];
                                    }
                                }
                                else
                                {
                                    if (circlesList[i].Name == "LESLOWDOWNZONE" ||
                                        circlesList[i].Name == "LESLOWSPEEDZONE" ||
                                        circlesList[i].Name == "TESLOWDOWNZONE" ||
                                        circlesList[i].Name == "TESLOWSPEEDZONE")
                                    {
                                        holdingObject = true;
                                        if (HoldingObjectType == -1)
                                            HoldingObjectType = 2;
                                        activeCircle = circlesList[i];
                                    }
                                }
                            }
                        }
                        else
                        {
                            circlesList[i].Color = ColorUnselectedObject;
                        }
                    }

                    //Searching the added control point from control point list above
                    for (int i = 0; i < controlPointList.Count; i++)
                    {
                        if (point.isClosestTo(controlPointList[i], 4 / scaleAll))
                        {
                            controlPointList[i].Color = ColorSelectedObject;
                            // Control points can be grabbed only outside FullSectionScan. Type 3,
                            // together with activeCPIndex, records which list entry is being
                            // resized.
                            if (leftButtonPressed && !rightButtonPressed && Control.ModifierKeys == Keys.Control
                                && FullSectionScan == false)
                            {
                                holdingObject = true;
                                if (HoldingObjectType == -1)
                                    HoldingObjectType = 3;
                                activeCircle = controlPointList[i];
                                activeCPIndex = i;  //--add this for responsing teh changing of the value (size) of the control point
                            }
                        }
                        else
                        {
                            controlPointList[i].Color = ColorUnselectedObject;
                        }
                    }
                }


                if (holdingObject && !AddControlPointMode) //--!!!!!!!!only can control the circle and clear distance whne not in the adding control point mode
                {
                    //Drag clear move path, change clear distance
                    if (EnabledPickupLine && HoldingObjectType == 0)
                    {
                        if (activeLine != null && activeLine.Name == "ClearMovePathLine")
                        {
                            activeLine.Color = ColorSelectedObject;

                            Point2D temp = LeMovePoint;
                            if (temp != null)
                            {
                                temp.Color = ColorSelectedObject;
                            }

                            temp = TeMovePoint;
                            if (temp != null)
                            {
                                temp.Color = ColorSelectedObject;
                            }

                            if (leftButtonPressed && !rightButtonPressed
                                && Control.ModifierKeys == Keys.Control)
                            {
                                PointF p2 = new PointF(e.X, e.Y);
                                Point2D currentMousePoint = translatePoint(p2);
                                Line2D centerLine = CenterLine;
                                // centerDist is the perpendicular distance from the cursor to the
                                // center line. The vector from the projected point to the cursor
                                // shows which side the cursor is on.
                                double centerDist = currentMousePoint.distanceTo(centerLine);
                                Point2D projectPoint = currentMousePoint.projectTo(centerLine);

                                Point2D tempPoint1 = new Point2D(currentMousePoint.X - projectPoint.X,
                                    currentMousePoint.Y - projectPoint.Y);
                                // When the dot product is negative the cursor is on the side
                                // opposite SurfaceVec, and the distance is clamped to 0 so the
                                // path cannot cross the center line.
                                if (tempPoint1.dot(SurfaceVec) < 0)
                                    centerDist = 0;

                                Line2D pathLine1 = PathLine1;
                                Point2D offset = SurfaceVec;
                                // Both path lines keep their start points and get end points at
                                // start plus SurfaceVec times centerDist. Example: SurfaceVec
                                // (0,1) and a cursor 5 units off the line put each end 5 units
                                // above its start, and 5 is raised as the clear distance.
                                pathLine1.EndPoint.X = pathLine1.StartPoint.X + offset.X * centerDist;
                                pathLine1.EndPoint.Y = pathLine1.StartPoint.Y + offset.Y * centerDist;

                                Line2D pathLine2 = PathLine2;
                                pathLine2.EndPoint.X = pathLine2.StartPoint.X + offset.X * centerDist;
                                pathLine2.EndPoint.Y = pathLine2.StartPoint.Y + offset.Y * centerDist;

                                //Raise event
                                RaiseClearDistanceChangedEvent(centerDist);

                                Invalidate();
                            }
                        }
                    }

                    // The HoldingObjectType != 0 check keeps circle resizing from running while
                    // the path line is held.
                    if (EnabledPickupCircle && HoldingObjectType != 0)
                    {
                        //For Segment Curve
                        if (!FullSectionScan)
                        {
                            if (activeCircle != null && (activeCircle.Name == "FASTSPEEDZONE" || activeCircle.Name == "SLOWDOWNZONE" || activeCircle.Name == "SLOWSPEEDZONE" || activeCircle.Name == "ADDITIONALCP"))
                            {
                                //Slowdown Zone M
                                if ((activeCircle.Name == "SLOWDOWNZONE") && (HoldingObjectType == 2))
                                {
                                    PointF p2 = new PointF(e.X, e.Y);
                                    Point2D currentMousePoint = translatePoint(p2);

                                    // The radius follows the cursor's distance from the circle
                                    // center, and the slow speed circle is kept at
                                    // SlowSpeedZonePercentage of it. Example: at 50 percent, a
                                    // slowdown radius of 20 gives a slow speed radius of 10, and
                                    // the event reports 20 with cpIndex 0.
                                    double temp = activeCircle.Center.distanceTo(currentMousePoint);
                                    activeCircle.Radius = temp;
                                    activeCircle.Radius = temp;
                                    SlowSpeedCircle.Radius = temp * (SlowSpeedZonePercentage / 100.0);
                                    SlowDownCircle.Color = ColorSelectedObject;
                                    //for manager
                                    RaiseCPZoneChangedEvent(temp, 1, 0);

                                }

                                //Slow Speed Zone
                                if ((activeCircle.Name == "SLOWSPEEDZONE") && (HoldingObjectType == 2))
                                {
                                    PointF p2 = new PointF(e.X, e.Y);
                                    Point2D currentMousePoint = translatePoint(p2);

                                    // This is the reverse relation: the slowdown radius becomes
                                    // the slow speed radius divided by the percentage. A slow
                                    // speed radius of 10 at 50 percent gives 20, and that slowdown
                                    // value is what the event carries.
                                    double temp = activeCircle.Center.distanceTo(currentMousePoint);
                                    activeCircle.Radius = temp;
                                    activeCircle.Radius = temp;
                                    SlowDownCircle.Radius = temp / (SlowSpeedZonePercentage / 100.0);
                                    SlowSpeedCircle.Color = ColorSelectedObject;
                                    //for manager
                                    RaiseCPZoneChangedEvent(temp / (SlowSpeedZonePercentage / 100.0), 1, activeCPIndex);//--only record the slow zone
                                }

                                // Fast Speed Zone
                                if ((activeCircle.Name == "FASTSPEEDZONE") && (HoldingObjectType == 1))
                                {

                                    PointF p2 = new PointF(e.X, e.Y);
                                    Point2D currentMousePoint = translatePoint(p2);

                                    // The fast zone is independent; no other circle is resized
                                    // with it.
                                    double temp = activeCircle.Center.distanceTo(currentMousePoint);
                                    activeCircle.Radius = temp;

                                    //Label to tell selected
                                    FastSpeedCircle.Color = ColorSelectedObject;

                                    //Raise FastZone radius change event
                                    RaiseCPZoneChangedEvent(temp, 0, activeCPIndex);

                                }

                                if((activeCircle.Name =="ADDITIONALCP") && (HoldingObjectType == 3))
                                {
                                    PointF p2 = new PointF(e.X, e.Y);
                                    Point2D currentMousePoint = translatePoint(p2);

                                    // Resizes a control point circle. Only a circle whose Name is
                                    // ADDITIONALCP reaches this branch, because of the name check
                                    // above.
                                    double temp = activeCircle.Center.distanceTo(currentMousePoint); ;
                                    activeCircle.Radius = temp;

                                    RaiseCPZoneChangedEvent(temp, 2, activeCPIndex);
                                }

                                

                                Invalidate();
                            }
                        }
                            //For 2 Line Curve
                        else
                        {
                            if (activeCircle != null && (activeCircle.Name == "LESLOWDOWNZONE" ||
                                                         activeCircle.Name == "LESLOWSPEEDZONE" ||
                                                         activeCircle.Name == "TESLOWDOWNZONE" ||
                                                         activeCircle.Name == "TESLOWSPEEDZONE"))
                            {
                                //Slowdown Zone M
                                if ((activeCircle.Name == "LESLOWDOWNZONE" || activeCircle.Name == "TESLOWDOWNZONE") &&
                                    (HoldingObjectType == 2))
                                {
                                    PointF p2 = new PointF(e.X, e.Y);
                                    Point2D currentMousePoint = translatePoint(p2);

                                    // The radius is capped at MaxPickupCircleRadius with a
                                    // tolerance of 1e-8. With a cap of 30, dragging to 35 gives
                                    // 30.
                                    double temp = activeCircle.Center.distanceTo(currentMousePoint);

                                    //restrict maximum radius
                                    if ((temp - MaxPickupCircleRadius) > 0.00000001)
                                        temp = MaxPickupCircleRadius;

                                    activeCircle.Radius = temp;

                                    activeCircle.Color = ColorSelectedObject;
                                    // The LE and TE slowdown circles are kept equal. Both slow
                                    // speed circles are then set to the percentage of that shared
                                    // radius.
                                    switch (activeCircle.Name)
                                    {
                                        case "LESLOWDOWNZONE":
                                            Circle2D circle = TeSlowDownCircle;
                                            circle.Radius = temp;
                                            circle.Color = ColorUnselectedObject;
                                            break;
                                        case "TESLOWDOWNZONE":
                                            circle = LeSlowDownCircle;
                                            circle.Radius = temp;
                                            circle.Color = ColorUnselectedObject;
                                            break;
                                    }

                                    //Normal Update
                                    activeCircle.Radius = temp;

                                    Circle2D leSlowSpeedZone = LeSlowSpeedCircle;
                                    leSlowSpeedZone.Radius = temp * (SlowSpeedZonePercentage / 100.0);
                                    leSlowSpeedZone.Color = ColorUnselectedObject;

                                    Circle2D teSlowSpeedZone = TeSlowSpeedCircle;
                                    teSlowSpeedZone.Radius = temp * (SlowSpeedZonePercentage / 100.0);
                                    leSlowSpeedZone.Color = ColorUnselectedObject;

                                    //for manager
                                    RaiseCPZoneChangedEvent(temp, 1, activeCPIndex);
                                }

                                //Slow Speed Zone
                                if ((activeCircle.Name == "LESLOWSPEEDZONE" || activeCircle.Name == "TESLOWSPEEDZONE") &&
                                    (HoldingObjectType == 2))
                                {
                                    PointF p2 = new PointF(e.X, e.Y);
                                    Point2D currentMousePoint = translatePoint(p2);

                                    double temp = activeCircle.Center.distanceTo(currentMousePoint);
                                    // The slow speed cap is the slowdown cap times the percentage.
                                    // A cap of 30 at 50 percent limits slow speed to 15, and so
                                    // the derived slowdown radius to 30.
                                    activeCircle.Radius = temp;

                                    //restrict maximum radius
                                    if ((temp - MaxPickupCircleRadius * (SlowSpeedZonePercentage / 100.0)) > 0.00000001)
                                        temp = MaxPickupCircleRadius * (SlowSpeedZonePercentage / 100.0);

                                    activeCircle.Color = ColorSelectedObject;
                                    // Copies the slow speed radius to the opposite edge, then
                                    // derives both slowdown radii from it when those circles
                                    // exist. The event sends the slowdown radius.
                                    switch (activeCircle.Name)
                                    {
                                        case "LESLOWSPEEDZONE":
                                            Circle2D circle = TeSlowSpeedCircle;
                                            circle.Radius = temp;
                                            circle.Color = ColorUnselectedObject;
                                            break;
                                        case "TESLOWSPEEDZONE":
                                            circle = LeSlowSpeedCircle;
                                            circle.Radius = temp;
                                            circle.Color = ColorUnselectedObject;
                                            break;
                                    }

                                    //Normal Update
                                    activeCircle.Radius = temp;

                                    if (LeSlowDownCircle != null)
                                    {
                                        Circle2D leSlowDownZone = LeSlowDownCircle;
                                        leSlowDownZone.Radius = temp / (SlowSpeedZonePercentage / 100.0);
                                        leSlowDownZone.Color = ColorUnselectedObject;
                                    }

                                    if (TeSlowDownCircle != null)
                                    {
                                        Circle2D teSlowDownZone = TeSlowDownCircle;
                                        teSlowDownZone.Radius = temp / (SlowSpeedZonePercentage / 100.0);
                                        teSlowDownZone.Color = ColorUnselectedObject;
                                    }

                                    //for manager
                                    RaiseCPZoneChangedEvent(temp / (SlowSpeedZonePercentage / 100.0), 1, activeCPIndex);
                                }

                                Invalidate();
                            }
                        }
                    }
                }
            }
            //end

            //change screen offset
            if (leftButtonPressed && !ZoomWindowNow && EnabledPanMove)
            {
                //don't enabled pan when enabled 
                if (leftButtonPressed && !rightButtonPressed
                    && Control.ModifierKeys != Keys.Control)
                {
                    // panMove marks the drag as a pan, so the left release does not commit a
                    // control point.
                    panMove = true;

                    double listX = e.X - currentPanMouseLocation.X;
                    double listY = e.Y - currentPanMouseLocation.Y;

                    listX = translateLength(listX);
                    listY = translateLength(listY);

                    // Pixel motion is converted to world units and subtracted, so the content
                    // follows the cursor. Example: moving 36 pixels right at scale 3.6 lowers
                    // MyOffsetX by 10, shifting the view by 10 units.
                    MyOffsetX -= listX;
                    MyOffsetY -= listY;

                    currentPanMouseLocation.X = e.X;
                    currentPanMouseLocation.Y = e.Y;
                }
            }

            //change
            if (ZoomWindowNow && EnabledZoomWindow)
            {
                // An unchanged corner returns early, skipping the repaint and base.OnMouseMove for
                // that event.
                if (currentZoomMouseLocation.X == e.X
                    && currentZoomMouseLocation.Y == e.Y)
                {
                    return;
                }
                currentZoomMouseLocation.X = e.X;
                currentZoomMouseLocation.Y = e.Y;

            }

            // Every move that does not take that early return repaints, even when nothing changed,
            // so hover colors stay current.
            Invalidate();
            base.OnMouseMove(e);
        }

        /// <summary>
        /// An index outside the list leaves every circle unselected.
        /// </summary>
        protected void highLightCircle(int index)
        {
            if (circlesList == null)
            {
                return;
            }
            for (int i = 0; i < circlesList.Count; ++i)
            {
                circlesList[i].Color = (i == index) ?
                    ColorSelectedObject :
                    ColorUnselectedObject;
            }
        }

        /// <summary>
        /// Matches by Name, so every circle sharing that name is highlighted. circle must not be
        /// null, because its Name is read.
        /// </summary>
        protected void highLightCircle(Circle2D circle)
        {
            if (circlesList == null)
            {
                return;
            }

            foreach (Circle2D tempCircle in circlesList)
            {
                tempCircle.Color = (tempCircle.Name == circle.Name) ?
                    ColorSelectedObject :
                    ColorUnselectedObject;
            }
        }
        #endregion
        #region "add or remove object"
        /// <summary>
        /// Each add method repaints at once. addNewControlPoints does not, so callers should
        /// repaint after adding control points.
        /// </summary>
        public void add(Curve2D curve)
        {
            curvesList.Add(curve);
            Invalidate();
        }

        public void add(Circle2D circle)
        {
            circlesList.Add(circle);
            Invalidate();
        }

        public void add(Line2D line)
        {
            linesList.Add(line);
            Invalidate();
        }

        public void add(Point2D point)
        {
            pointsList.Add(point);
            Invalidate();
        }

        //to add the respecitve control points
        public void addNewControlPoints(Circle2D circle)
        {
            controlPointList.Add(circle);
        }

        /// <summary>
        /// Clears the four geometry lists but not controlPointList or selectedCircle, and does not
        /// repaint.
        /// </summary>
        public void clearAll()
        {
            curvesList.Clear();
            circlesList.Clear();
            linesList.Clear();
            pointsList.Clear();
        }

        public void clearAllCurves()
        {
            curvesList.Clear();
        }

        public void clearAllCircles()
        {
            circlesList.Clear();
        }

        public void clearAllLines()
        {
            linesList.Clear();
        }

        public void clearAllPoints()
        {
            pointsList.Clear();
        }

        //to clear all added control points
        public void clearAllNewControlPoints()
        {
            controlPointList.Clear();
            selectedCircle = null;
        }
        #endregion

        #region "search object"
        /// <summary>
        /// Returns the first curve whose Name equals curveName exactly (case-sensitive), or null
        /// when none does. The other search methods work the same way over their own lists.
        /// </summary>
        public Curve2D searchCurve(string curveName)
        {
            Curve2D rt = null;
            foreach (Curve2D curve in curvesList)
            {
                if (curve.Name != curveName)
                    continue;
                rt = curve;
                break;
            }
            return rt;
        }

        public Circle2D searchCircle(string circleName)
        {
            Circle2D rt = null;
            foreach (Circle2D circle in circlesList)
            {
                if (circle.Name != circleName)
                    continue;
                rt = circle;
                break;
            }
            return rt;
        }

        public Line2D searchLine(string lineName)
        {
            Line2D rt = null;
            foreach (Line2D line in linesList)
            {
                if (line.Name != lineName)
                    continue;
                rt = line;
                break;
            }
            return rt;
        }

        public Point2D searchPoint(string pointName)
        {
            Point2D rt = null;
            foreach (Point2D point in pointsList)
            {
                if (point.Name != pointName)
                    continue;
                rt = point;
                break;
            }
            return rt;
        }
        #endregion

        #region "Screen object to coordinate object"
        /// <summary>
        /// Converts pixels to world units by dividing by the same scale the paint uses. Example: at
        /// scale 3.6, 36 pixels give 10 units. With no curves calcScale returns 1, so the result is
        /// pixels divided by MyScalePercentage.
        /// </summary>
        private double translateLength(double screenLength)
        {
            double scaleAll, scaleX, scaleY;
            scaleAll = calcScale(out scaleX, out scaleY);
            scaleAll *= MyScalePercentage;
            return screenLength / scaleAll;
        }


        /// <summary>
        /// Builds the same transform as initDraw on a temporary Graphics and inverts it for one
        /// point, so hit tests match what is drawn. Example: scale 3.6 and a total X offset of 10
        /// send pixel 36 to world X 20. Y is negated at the end to undo the flipped drawing.
        /// </summary>
        private Point2D translatePoint(PointF screenPoint)
        {
            Point2D rt = new Point2D();
            var ptf = new PointF(screenPoint.X, screenPoint.Y);
            var parray = new[] { ptf };
            Graphics g = CreateGraphics();
            double scaleAll, offX, offY, MyScaleX, MyScaleY;
            scaleAll = calcScale(out MyScaleX, out MyScaleY);
            scaleAll *= MyScalePercentage;
            calcOffset(out offX, out offY, MyScalePercentage);

            g.PageUnit = GraphicsUnit.Pixel;
            g.ScaleTransform((float)scaleAll, (float)scaleAll);
            g.TranslateTransform(-(float)(offX + MyOffsetX), -(float)(offY + MyOffsetY));
            g.TransformPoints(CoordinateSpace.World, CoordinateSpace.Device, parray);
            g.Dispose();

            rt.X = parray[0].X;
            rt.Y = -(parray[0].Y);
            return rt;
        }
        #endregion

        #region "Calculate scale and offset"
        /// <summary>
        /// Centres the bounding box of the last curve in the list, because each pass overwrites the
        /// offsets; with no curves both offsets stay 0. Example: center X 50, width 400 and scale
        /// 3.6 give offsetX 50 - 55.56 = -5.56, which maps screen X 200 back to world X 50 when
        /// there is no user offset.
        /// </summary>
        private void calcOffset(out double offsetX, out double offsetY, double scalePercentage)
        {
            offsetX = 0;
            offsetY = 0;

            foreach (Curve2D curve in curvesList)
            {
                double left, bottom;
                curve.calcLocation(out left, out bottom);
                double w, h;
                curve.calcSize(out w, out h);
                double center_x = left + w / 2;
                double center_y = bottom + h / 2;

                double scaleAll, MyScaleX, MyScaleY;
                scaleAll = calcScale(out MyScaleX, out MyScaleY);
                scaleAll *= scalePercentage;
                offsetX = center_x - ((Width / 2.0) / scaleAll);
                // Y uses the negated center because drawing flips Y.
                offsetY = -center_y - ((Height / 2.0) / scaleAll);

            }
        }

        /// <summary>
        /// Takes the largest width and the largest height separately, possibly from different
        /// curves, and returns the smaller ratio so both fit. Example: a 400x300 control with max
        /// width 100 and max height 50 gives 4 and 6, so the result is 4. With no curves both
        /// ratios and the result are 1.
        /// </summary>
        private double calcScale(out double scaleX, out double scaleY)
        {
            double maxWidth = -99999;
            double maxHeight = -99999;

            foreach (Curve2D curve in curvesList)
            {
                double width, height;
                curve.calcSize(out width, out height);
                if (width > maxWidth)
                {
                    maxWidth = width;
                }
                if (height > maxHeight)
                {
                    maxHeight = height;
                }

            }
            scaleX = 1;
            scaleY = 1;
            if (curvesList.Count > 0)
            {
                scaleX = Width / maxWidth;
                scaleY = Height / maxHeight;
            }
            return Math.Min(scaleX, scaleY);
        }

        #endregion

        #region "implement draw all the objects"

        /// <summary>
        /// These flags gate each kind of hit test in OnMouseMove; all of them start enabled.
        /// </summary>
        bool _enabledPickupCurve = true;
        bool _enabledPickupCircle = true;
        bool _enabledPickupLine = true;
        bool _enabledPickupPoint = true;

        public bool EnabledPickupCurve
        {
            get { return _enabledPickupCurve; }
            set { _enabledPickupCurve = value; }
        }

        public bool EnabledPickupCircle
        {
            get { return _enabledPickupCircle; }
            set { _enabledPickupCircle = value; }
        }

        public bool EnabledPickupLine
        {
            get { return _enabledPickupLine; }
            set { _enabledPickupLine = value; }
        }

        public bool EnabledPickupPoint
        {
            get { return _enabledPickupPoint; }
            set { _enabledPickupPoint = value; }
        }

        public bool EnableShowFastSlowZoneCircles { get; set; } = true;

        public bool EnableShowCoordinateAxis { get; set; } = true;

        public Color ColorSelectedObject { get; set; } = Color.Blue;

        public Color ColorUnselectedObject { get; set; } = Color.Gray;

        public Color ColorActiveCurve { get; set; } = Color.Red;

        public Color ColorInactiveCurve { get; set; } = Color.DarkSlateGray;

        public Color ColorZoomWindowRectangle { get; set; } = Color.Gray;

        public Color ColorCurveFill { get; set; } = Color.White;

        public Color ColorCurveCrossLine { get; set; } = Color.LightGray;

        public Color ColorCoordinatesAxis { get; set; } = Color.DarkSlateBlue;

        public Color ColorMovePoint { get; set; } = Color.Blue;

        /// <summary>
        /// Slow speed radius as a percent of the slowdown radius, used in both directions when
        /// either circle is dragged.
        /// </summary>
        public int SlowSpeedZonePercentage { get; set; } = 50;

        /// <summary>
        /// -1 means nothing held, 0 the clear-move path, 1 the fast zone, 2 a slowdown or slow
        /// speed circle, 3 a control point. Set by pickup in OnMouseMove and reset to -1 on left
        /// release.
        /// </summary>
        public int HoldingObjectType { get; private set; } = -1;

        /// <summary>
        /// Line widths and point sizes are in pixels. The draw methods multiply them by
        /// DisplayFactor and divide by ScaleAll, so they keep the same on-screen size at any zoom.
        /// </summary>
        public double CurveLineWidth { get; set; }= 1.5;

        public double CircleLineWidth { get; set; } = 0.75;

        public double StraightLineWidth { get; set; } = 0.75;

        public double PointSizeRadius { get; set; } = 0.75;

        public double ZoomWindowLineWidth { get; set; } = 0.5;

        public double DisplayFactor { get; set; } = 1.0;

        /// <summary>
        /// Length of drawn vectors in pixels, before DisplayFactor is applied.
        /// </summary>
        public int VectorLengthInPixel { get; set; } = 12;
        /// <summary>
        /// Computes the scale and offset, stores them in the public Scale and Offset properties,
        /// and sets the Graphics transform. Points are shifted by the total offset and then scaled,
        /// so the world point at the offset lands at pixel 0.
        /// </summary>
        private void initDraw(PaintEventArgs pe)
        {

            pe.Graphics.SmoothingMode = SmoothingMode.HighQuality;//high quality so that curve joints look smooth
            double scaleAll, offsetX, offsetY;
            scaleAll = calcScale(out double scaleX, out double scaleY);

            // ScaleX and ScaleY are only stored for callers. Drawing uses the single ScaleAll,
            // which preserves the aspect ratio.
            scaleX *= MyScalePercentage;
            scaleY *= MyScalePercentage;


            scaleAll *= MyScalePercentage;
            calcOffset(out offsetX, out offsetY, MyScalePercentage);
            ScaleX = scaleX;
            ScaleY = scaleY;
            ScaleAll = scaleAll;
            OffsetX = offsetX;
            OffsetY = offsetY;

            pe.Graphics.PageUnit = GraphicsUnit.Pixel;
            pe.Graphics.ScaleTransform((float)scaleAll, (float)scaleAll);
            pe.Graphics.TranslateTransform(-(float)(offsetX + MyOffsetX), -(float)(offsetY + MyOffsetY));
        }

        /// <summary>
        /// The draw order sets the stacking: curves, lines, points and the zoom rectangle first,
        /// then circles and control points on top. Hiding the zone circles returns early and also
        /// skips control points, preview circles and the axis. Any exception ends the paint
        /// quietly, keeping whatever was drawn so far.
        /// </summary>
        private void drawAll(PaintEventArgs pe)
        {
            try
            {
                initDraw(pe);
                drawCurve(pe);
                drawLine(pe);
                drawPoint(pe);
                drawZoomWindow(pe);

                if (!EnableShowFastSlowZoneCircles)
                    return;

                drawCircle(pe);

                //draw the added control points
                drawControlPoints(pe);

                if(selectedCircle != null && AddControlPointMode)
                {
                    drawCircle(pe, selectedCircle);
                }

                if (activeCircle != null && AddControlPointMode)
                {
                    drawCircle(pe, activeCircle);
                }

                if (EnableShowCoordinateAxis)
                    drawCoordinateAxis(pe);
            }
            catch (Exception)
            {

            }
        }

        private void drawCoordinateAxis(PaintEventArgs pe)
        {
            try
            {
                // Two unit vectors at the world origin, (1,0) and (0,1), are drawn as the X and Y
                // axes; drawVector reads their direction from the Tag.
                var point = new Point2D(0.0, 0.0);
                var rec=new CytaVik.CustomCommands.Blade.BladeSectionPoint(0.0, 0.0, 0.0, 1.0, 0.0, 0.0);
                point.Tag = rec;
                drawVector(pe, ColorCoordinatesAxis, point);
                var point2 = new Point2D(0.0, 0.0);
                var rec2 = new CytaVik.CustomCommands.Blade.BladeSectionPoint(0.0, 0.0, 0.0, 0.0, 1.0, 0.0);
                point2.Tag = rec2;
                drawVector(pe, ColorCoordinatesAxis, point2);
                //fill axis name char
                Font drawFont = new Font("Arial", (float)(5 / ScaleAll));
                Brush brush = new SolidBrush(ColorCoordinatesAxis);
                // Label positions are pixel offsets divided by ScaleAll. X sits 2 pixels past its
                // arrow tip and Y 6 pixels above its tip, with negative Y meaning up on screen.
                double vectorLen = VectorLengthInPixel * DisplayFactor / ScaleAll;
                pe.Graphics.DrawString("X", drawFont, brush, new PointF((float)vectorLen + (float)(2 * DisplayFactor / ScaleAll), -(float)(8 * DisplayFactor / ScaleAll)));
                pe.Graphics.DrawString("Y", drawFont, brush, new PointF((float)(2 * DisplayFactor / ScaleAll), -(float)vectorLen - (float)(6 * DisplayFactor / ScaleAll)));
            }
            catch (Exception e)
            {
                // Each draw method rethrows with its own name as a prefix, and drawAll catches and
                // discards these exceptions.
                throw new Exception("DrawCoordinateAxis : " + e.Message);
            }

        }

        private void drawControlPoints(PaintEventArgs pe)
        {
            try
            {
                foreach (Circle2D circle in controlPointList)
                {
                    drawCircle(pe, circle);
                }
            }
            catch (Exception e)
            {
                throw new Exception("DrawControlPoints : " + e.Message);
            }
        }

        /// <summary>
        /// Indexes outside 0 to Count-1 are ignored, and no repaint is requested.
        /// </summary>
        public void setCpColor(int index, Color color)
        {
            if (index < 0 || index > controlPointList.Count - 1)
                return;
            controlPointList[index].Color = color;
        }

        /// <summary>
        /// Curves in Curve mode are drawn as cardinal splines through their points with Y negated;
        /// curves in any other mode draw each point as a small circle.
        /// </summary>
        private void drawCurve(PaintEventArgs pe)
        {
            try
            {
                foreach (Curve2D curve in curvesList)
                {
                    if (!curve.Visible)
                        continue;
                    if (curve.Mode == DrawMode.Curve)
                    {
                        var ps = new PointF[curve.Points.Count];
                        for (int i = 0; i < curve.Points.Count; ++i)
                        {
                            var p = new PointF();
                            p.X = (float)curve.Points[i].X;
                            p.Y = -(float)(curve.Points[i].Y);
                            ps[i] = p;
                        }

                        Color penColor = curve.Color;

                        // A disabled control draws every curve gray, whatever its own color.
                        if (!this.Enabled)
                            penColor = Color.Gray;

                        var pen = new Pen(penColor, (float)(CurveLineWidth * DisplayFactor / ScaleAll))
                        {
                            DashStyle = curve.PenDashStyle
                        };

                        // Closed curves get an outline and then a hatch fill in the cross-line and
                        // fill colors.
                        if (curve.IsClose)
                        {
                            pe.Graphics.DrawClosedCurve(pen, ps);
                            //fill background
                            Brush cross_line = new HatchBrush(HatchStyle.OutlinedDiamond, ColorCurveCrossLine, ColorCurveFill);
                            pe.Graphics.FillClosedCurve(cross_line, ps);
                        }
                        else
                        {
                            pe.Graphics.DrawCurve(pen, ps);
                        }
                    }
                    else
                    {
                        foreach (Point2D point in curve.Points)
                        {
                            // This branch overwrites each point's Color and DrawMode with the
                            // curve's settings, replacing whatever the points carried.
                            point.Color = curve.Color;
                            point.DrawMode = PointDrawMode.Circle;
                            var pen = new Pen(point.Color, (float)(1 / ScaleAll));
                            if (point.DrawMode == PointDrawMode.Circle)
                            {
                                // Draws a circle of PointSizeRadius times DisplayFactor pixels
                                // around the point, given by its bounding box.
                                pe.Graphics.DrawEllipse(pen,
                                    (float)(point.X - PointSizeRadius * (DisplayFactor) / ScaleAll), (float)(-point.Y - PointSizeRadius * DisplayFactor / ScaleAll)
                                    , (float)(PointSizeRadius * DisplayFactor * 2 / ScaleAll), (float)(PointSizeRadius * DisplayFactor * 2 / ScaleAll));

                            }
                            else
                            {
                                var drawRadius = PointSizeRadius * DisplayFactor * 2;
                                PointF p1 = new PointF((float)(point.X - drawRadius * (2 / ScaleAll)), 0);
                                PointF p2 = new PointF((float)(point.X + drawRadius * (2 / ScaleAll)), 0);
                                pe.Graphics.DrawLine(pen, p1, p2);
                                p1 = new PointF(0, (float)(-point.Y + drawRadius * (2 / ScaleAll)));
                                p2 = new PointF(0, (float)(-point.Y - drawRadius * (2 / ScaleAll)));
                                pe.Graphics.DrawLine(pen, p1, p2);
                            }

                        }
                    }
                }
            }
            catch (Exception e)
            {
                throw new Exception("DrawCurve : " + e.Message);
            }
        }

        /// <summary>
        /// Draws each visible circle in circlesList as an ellipse bounded by center plus and minus
        /// radius, with Y negated.
        /// </summary>
        private void drawCircle(PaintEventArgs pe)
        {
            try
            {
                foreach (Circle2D circle in circlesList)
                {
                    if (!circle.Visible)
                        continue;
                    var rect = new RectangleF((float)(circle.Center.X - circle.Radius),
                        (float)(-circle.Center.Y - circle.Radius),
                        (float)(2 * circle.Radius),
                        (float)(2 * circle.Radius));
                    var pen = new Pen(circle.Color, (float)(CircleLineWidth * DisplayFactor / ScaleAll))
                    {
                        DashStyle = circle.PenDashStyle
                    };
                    pe.Graphics.DrawEllipse(pen, rect);
                }
            }
            catch (Exception e)
            {
                throw new Exception("DrawCircle : " + e.Message);
            }
        }

        /// <summary>
        /// Single-circle form, used for control points and for the selected and preview circles.
        /// </summary>
        private void drawCircle(PaintEventArgs pe, Circle2D circle) // overloaded method
        {
            try
            {
                if (!circle.Visible)
                    return;
                var rect = new RectangleF((float)(circle.Center.X - circle.Radius),
                    (float)(-circle.Center.Y - circle.Radius),
                    (float)(2 * circle.Radius),
                    (float)(2 * circle.Radius));
                var pen = new Pen(circle.Color, (float)(CircleLineWidth * DisplayFactor / ScaleAll))
                {
                    DashStyle = circle.PenDashStyle
                };
                pe.Graphics.DrawEllipse(pen, rect);
            }
            catch (Exception e)
            {
                throw new Exception("DrawCircle : " + e.Message);
            }
        }

        private void drawLine(PaintEventArgs pe)
        {
            try
            {
                foreach (Line2D line in linesList)
                {
                    if (!line.Visible)
                        continue;
                    var pen = new Pen(line.Color, (float)(StraightLineWidth * DisplayFactor / ScaleAll))
                    {
                        DashStyle = line.PenDashStyle
                    };
                    var point1 = new PointF((float)(line.StartPoint.X), (float)(-line.StartPoint.Y));
                    var point2 = new PointF((float)(line.EndPoint.X), (float)(-line.EndPoint.Y));
                    pe.Graphics.DrawLine(pen, point1, point2);
                }
            }
            catch (Exception e)
            {
                throw new Exception("DrawLine : " + e.Message);
            }

        }

        /// <summary>
        /// DrawRadius is in pixels. Circle mode draws a ring; any other mode draws a plus sign with
        /// arms of that length.
        /// </summary>
        private void drawPoint(PaintEventArgs pe)
        {
            try
            {
                foreach (Point2D point in pointsList)
                {
                    if (!point.Visible)
                        continue;
                    var pen = new Pen(point.Color, (float)(1 / ScaleAll));
                    if (point.DrawMode == PointDrawMode.Circle)
                    {
                        pe.Graphics.DrawEllipse(pen,
                            (float)(point.X - (point.DrawRadius) * (1 / ScaleAll)), (float)(-point.Y - (point.DrawRadius) * (1 / ScaleAll))
                            , (float)((point.DrawRadius) * 2 * (1 / ScaleAll)), (float)((point.DrawRadius) * 2 * (1 / ScaleAll)));
                    }
                    else
                    {
                        var point1 = new PointF((float)(point.X - (point.DrawRadius) * (1 / ScaleAll)), -(float)(point.Y));
                        var point2 = new PointF((float)(point.X + (point.DrawRadius) * (1 / ScaleAll)), -(float)(point.Y));
                        pe.Graphics.DrawLine(pen, point1, point2);
                        point1 = new PointF((float)(point.X), (float)(-point.Y + (point.DrawRadius) * (1 / ScaleAll)));
                        point2 = new PointF((float)(point.X), (float)(-point.Y - (point.DrawRadius) * (1 / ScaleAll)));
                        pe.Graphics.DrawLine(pen, point1, point2);
                    }
                }
            }
            catch (Exception e)
            {
                throw new Exception("DrawPoint : " + e.Message);
            }

        }

        /// <summary>
        /// Draws an arrow from the point along the Tag's I, J direction, VectorLengthInPixel times
        /// DisplayFactor pixels long, with two head strokes one fifth of that length. Tag must be
        /// the blade section point type or the cast throws, and J is negated like every Y here.
        /// Example: 12 pixels gives head strokes of 2.4 pixels.
        /// </summary>
        private void drawVector(PaintEventArgs pe, Color color, Point2D point)
        {
            try
            {
                var basePt = new Point2D(point.X, -point.Y);
                var baseVec = new Vector2D(((CytaVik.CustomCommands.Blade.BladeSectionPoint)point.Tag).I, -(((CytaVik.CustomCommands.Blade.BladeSectionPoint)point.Tag).J));
                double vectorLen = VectorLengthInPixel * DisplayFactor / ScaleAll;
                double deltaLen = vectorLen / 5;
                var head = new Point2D(basePt.X + vectorLen * baseVec.I,
                basePt.Y + vectorLen * baseVec.J);
                var oppositeVector = new Vector2D(-baseVec.I, -baseVec.J);
                oppositeVector.normalize();
                double angle = 30;
                // The head strokes are the reversed direction rotated by +30 and -30 in whatever
                // angle units rotate takes, then normalized.
                var arrowVector1 = oppositeVector.rotate(-angle);
                arrowVector1.normalize();
                var arrowVector2 = oppositeVector.rotate(angle);
                arrowVector2.normalize();
                var arrow1 = new Point2D(head.X + deltaLen * arrowVector1.I,
                    head.Y + deltaLen * arrowVector1.J);
                var arrow2 = new Point2D(head.X + deltaLen * arrowVector2.I,
                    head.Y + deltaLen * arrowVector2.J);
                var pen = new Pen(color, (float)(1 * DisplayFactor / ScaleAll));
                pe.Graphics.DrawLine(pen, (float)basePt.X, (float)basePt.Y, (float)head.X, (float)head.Y);
                pe.Graphics.DrawLine(pen, (float)head.X, (float)head.Y, (float)arrow1.X, (float)arrow1.Y);
                pe.Graphics.DrawLine(pen, (float)head.X, (float)head.Y, (float)arrow2.X, (float)arrow2.Y);

            }
            catch (Exception e)
            {
                throw new Exception("DrawVector : " + e.Message);
            }
        }

        /// <summary>
        /// Min and max of the two corners give a positive-size rectangle for any drag direction.
        /// After a reset both corners are 0,0 and the rectangle has zero size.
        /// </summary>
        private void drawZoomWindow(PaintEventArgs pe)
        {
            try
            {
                var startPoint = new PointF(Math.Min(startMouseLocation.X, currentZoomMouseLocation.X),
                    Math.Min(startMouseLocation.Y, currentZoomMouseLocation.Y));
                var endPoint = new PointF(Math.Max(startMouseLocation.X, currentZoomMouseLocation.X),
                    Math.Max(startMouseLocation.Y, currentZoomMouseLocation.Y));

                //calc screen pixel zoom window size
                double dx, dy;
                dx = Math.Abs(startPoint.X - endPoint.X);
                dy = Math.Abs(startPoint.Y - endPoint.Y);

                // Only the corner goes through translatePoint; width and height use
                // translateLength, and the returned Y is negated back for drawing.
                var startPointTmp = translatePoint(startPoint);
                //convert to object width, height
                dx = translateLength(dx);
                dy = translateLength(dy);

                pe.Graphics.DrawRectangle(new Pen(ColorZoomWindowRectangle, (float)(ZoomWindowLineWidth * DisplayFactor / ScaleAll)),
                    (float)startPointTmp.X, -(float)(startPointTmp.Y), (float)dx, (float)dy);
            }
            catch (Exception e)
            {
                throw new Exception("DrawZoomWindow : " + e.Message);
            }

        }

        #endregion

        #region "zoom out, zoom in, zoom fit"
        /// <summary>
        /// Steps of 0.05 are taken only while the value is above 0.05, so it never reaches 0 from
        /// here. Example: 0.07 becomes 0.02 and then stays.
        /// </summary>
        public void zoomOut()
        {
            MyScalePercentage = MyScalePercentage > 0.05 ? MyScalePercentage - 0.05 : MyScalePercentage;
            Invalidate();
        }

        /// <summary>
        /// There is no upper limit on zooming in.
        /// </summary>
        public void zoomIn()
        {
            MyScalePercentage = MyScalePercentage + 0.05;
            Invalidate();
        }

        public void zoomFit()
        {
            MyOffsetX = 0;
            MyOffsetY = 0;
            this.MyScalePercentage = 0.9; //0.9, Max allow to add will be to exceed control range
            Invalidate();
        }
        #endregion

        #region "Rotate object"
        /// <summary>
        /// MyRotateAngle counts degrees while the geometry is rotated in radians; each call turns
        /// everything by 1 degree.
        /// </summary>
        public void rotate()
        {
            MyRotateAngle += 1;
            rotateAllFeatures(Math.PI / 180.0);
        }

        /// <summary>
        /// Turns everything back by the accumulated degrees, converted to radians, and zeroes the
        /// count. Example: 30 calls to rotate are undone by -0.5236 radians.
        /// </summary>
        public void resetRotate()
        {
            double angle = MyRotateAngle * Math.PI / 180.0;
            MyRotateAngle = 0;
            rotateAllFeatures(-angle);
        }

        /// <summary>
        /// Does not repaint and leaves controlPointList untouched; rotateXyPlane is separate and is
        /// not included here.
        /// </summary>
        public void rotateAllFeatures(double angleRadians)
        {
            rotateCurves(angleRadians);
            rotateCircles(angleRadians);
            rotateLines(angleRadians);
            rotatePoints(angleRadians);
        }

        public void rotateCurves(double angleRadians)
        {
            foreach (Curve2D curve in curvesList)
            {
                curve.rotate(angleRadians);
            }
        }

        public void rotateXyPlane(double angleRadians)
        {
            foreach (Curve2D curve in curvesList)
            {
                curve.rotateXyPlane(angleRadians);
            }
        }

        public void rotateCircles(double angleRadians)
        {
            foreach (Circle2D circle in circlesList)
            {
                circle.rotate(angleRadians);
            }
        }

        public void rotatePoints(double angleRadians)
        {
            foreach (Point2D point in pointsList)
            {
                point.rotate(angleRadians);
            }
        }

        public void rotateLines(double angleRadians)
        {
            foreach (Line2D line in linesList)
            {
                line.rotate(angleRadians);
            }
        }
        #endregion

        #region "other functions"

        /// <summary>
        /// Sets the back color and the four hover and selection colors used by OnMouseMove, without
        /// repainting.
        /// </summary>
        public void setupViewerColor(Color selectedColor, Color unselectedColor, Color activeColor, Color inactiveColor, Color backColor)
        {
            BackColor = backColor;
            ColorSelectedObject = selectedColor;
            ColorUnselectedObject = unselectedColor;
            ColorActiveCurve = activeColor;
            ColorInactiveCurve = inactiveColor;
        }

        #endregion

        #region "Lock the mouse cursor"
        //Cursor movement is restricted to a screen, a window, or a part of a window
        public void Lock()
        {
            // GetWindowRect fills in the control's window rectangle in screen coordinates.
            // Shrinking it by one pixel on each side keeps the clipped cursor inside the control.
            var rectangle = new Rect();

            NativeMethods.GetWindowRect(Handle.ToInt32(), ref rectangle);

            rectangle.Left++;

            rectangle.Top++;

            rectangle.Right--;

            rectangle.Bottom--;

            // ClipCursor confines the system cursor until UnLock sets a new rectangle.
            NativeMethods.ClipCursor(ref rectangle);
        }

        /// <summary>
        /// Releases the clip by setting it to the virtual screen bounds. The clip is also cleared
        /// on every mouse-up through the finally block.
        /// </summary>
        public void UnLock()
        {
            var rectangle = new Rect();

            rectangle.Top = SystemInformation.VirtualScreen.Top;

            rectangle.Left = SystemInformation.VirtualScreen.Left;

            // The virtual screen bounds cover every monitor, so the cursor can reach all of them.
            rectangle.Bottom = SystemInformation.VirtualScreen.Bottom;

            rectangle.Right = SystemInformation.VirtualScreen.Right;

            NativeMethods.ClipCursor(ref rectangle);
        }
        #endregion

    }
}
