/*
 * Draws 2D section geometry (curves, circles, lines and points) on a WinForms canvas and lets the
 * user inspect, select and reorder the points of the curve named "curve". On every paint, initDraw
 * builds a world-to-pixel transform: a fit scale and a centering offset taken from that curve,
 * multiplied by MyScalePercentage and shifted by the user pan in MyOffsetX and MyOffsetY. World Y
 * is negated when drawing so it points up on screen. The mouse handlers share button flags,
 * rubber-band corners and the active point, and they raise the public events on release.
 * translatePoint and translateLength invert the paint transform.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using CytaVik.CustomCommands.Blade;

namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl
{
	/// <summary>
	/// Holds four lists of drawable objects that outside code fills through the add overloads. Only
	/// the curve named by FormDrawingCurvesOnly drives scaling, centering, hover picking and window
	/// selection. Re-sequencing and start point choice use the first curve in the list instead.
	/// </summary>
	public class SectionViewBox : PictureBox
	{
		//Global name of drawing
		private const string FormDrawingCurvesOnly = "curve";

		//Internal use object parameters
		private System.Collections.Generic.List<Curve2D> m_CurvesList = new System.Collections.Generic.List<Curve2D>();
		/// <summary>
		/// Circles are drawn by drawCircle and recoloured by highLightCircle; they never affect the
		/// fit scale.
		/// </summary>
		private System.Collections.Generic.List<Circle2D> m_CirclesList = new System.Collections.Generic.List<Circle2D>();
		/// <summary>
		/// Straight lines drawn by drawLine in their own colour and dash style; they never affect
		/// the fit scale.
		/// </summary>
		private System.Collections.Generic.List<Line2D> m_LinesList = new System.Collections.Generic.List<Line2D>();
		/// <summary>
		/// Standalone points; OnMouseMove hover-tests them before the curve points, and drawPoint
		/// draws them with one-pixel pens.
		/// </summary>
		private System.Collections.Generic.List<Point2D> m_PointsList = new System.Collections.Generic.List<Point2D>();
		/// <summary>
		/// Set on press and cleared on release. Together with the right-button flag it tells a
		/// single-button click from a two-button zoom window, which needs both buttons down at
		/// once.
		/// </summary>
		private bool m_LeftButtonPressed;
		private bool m_RightButtonPressed;
		/// <summary>
		/// Fixed corner of the rubber band drawn by drawZoomWindow. It is reset to 0,0 after each
		/// window operation, which collapses the drawn rectangle.
		/// </summary>
		private Point m_StartMouseLocation;
		/// <summary>
		/// Fixed corner used for the zoom arithmetic. Unlike m_StartMouseLocation it is not reset
		/// on release, so the animated zoom timer can still read it after the drag has ended.
		/// </summary>
		private Point m_StartZoomMouseLocation;
		/// <summary>
		/// Opposite corner, copied from m_CurrentZoomMouseLocation on release; with
		/// m_StartZoomMouseLocation it defines the rectangle that the zoom timer replays.
		/// </summary>
		private Point m_EndZoomMouseLocation;
		/// <summary>
		/// Moving corner of the rubber band, updated by OnMouseMove while a zoom, select or
		/// unselect window is dragged.
		/// </summary>
		private Point m_CurrentZoomMouseLocation;
		/// <summary>
		/// Pointer position at the last pan step. OnMouseMove pans by the difference from it and
		/// then moves it, so each move applies only its own delta.
		/// </summary>
		private Point m_CurrentPanMouseLocation;
		/// <summary>
		/// Set by a hover hit and cleared by a miss. drawAll shows the text only when this flag and
		/// EnabledShowPointCoordinates are both true.
		/// </summary>
		private bool m_bShowCoordinate;		//flag if showing the point coordinate
		private double m_ShownXCoord;		//shown point x coordinate
		private double m_ShownYCoord;		//shown point y coordinate
		private double m_ShownZCoord;		//shown point z coordinate
		private double m_ShownMinusTol;		//minus tolerance of point
		private double m_ShownPlusTol;		//plus tolerance of point
		/// <summary>
		/// One-based: a hover hit at list index i stores i + 1, and 0 means no point is shown.
		/// </summary>
		private int m_ShownPointIndex;		//indicating the active point as it is
		/// <summary>
		/// -1 means nothing is held. Hover picking in OnMouseMove runs only while it is -1, and
		/// every left-button release outside a select window sets it back to -1.
		/// </summary>
		private int m_HoldingObjectType = -1;
		/// <summary>
		/// Each automatedZoomWindow call replaces this with a new timer instance.
		/// </summary>
		private System.Windows.Forms.Timer m_AutomatedZoomTimer = new System.Windows.Forms.Timer();
		/// <summary>
		/// Read by mouse release and drawAll to choose between re-sequencing, start point selection
		/// and normal point selection.
		/// </summary>
		OperationModeEnum m_operMode;   //Operation mode of the edit workspace
		#region property setting
		//Read only parameters
		public double ScaleAll { get; private set; }
		/// <summary>
		/// These read-only values are written by initDraw on every paint. ScaleX, ScaleY and
		/// ScaleAll already include MyScalePercentage, and ScaleAll is the world-to-pixel factor
		/// that the drawing code divides pixel sizes by.
		/// </summary>
		public double ScaleX { get; private set; }
		public double ScaleY { get; private set; }
		/// <summary>
		/// OffsetX and OffsetY are the centering offsets from calcOffset; they do not include the
		/// user pan held in MyOffsetX and MyOffsetY.
		/// </summary>
		public double OffsetX { get; private set; }
		public double OffsetY { get; private set; }

		/// <summary>
		/// X Offset
		/// </summary>
		public double MyOffsetX { get; set; }

		/// <summary>
		/// Y Offset
		/// </summary>
		public double MyOffsetY { get; set; }

		/// <summary>
		/// Scaling ratio
		/// </summary>
		public double MyScalePercentage { get; set; } = 0.9;

		/// <summary>
		/// Enable smart finding of the mouseover point
		/// </summary>
		public bool EnabledSmartFind { get; set; }

		/// <summary>
		/// Enable pickup curve
		/// </summary>
		public bool EnabledPickupCurve { get; set; } = true;

		/// <summary>
		/// Enable pickup circle
		/// </summary>
		public bool EnabledPickupCircle { get; set; } = true;

		/// <summary>
		/// Enable pickup straight line
		/// </summary>
		public bool EnabledPickupLine { get; set; } = true;

		/// <summary>
		/// Enable pickup single point
		/// </summary>
		public bool EnabledPickupPoint { get; set; } = true;

		/// <summary>
		/// Enable pikup the points in curve
		/// </summary>
		public bool EnabledPickupPointInCurve { get; set; } = true;

		/// <summary>
		/// Enable drag to move the canvas
		/// </summary>
		public bool EnabledPanMove { get; set; }

		/// <summary>
		/// Enable window zoom in
		/// </summary>
		public bool EnabledZoomWindow { get; set; }

		/// <summary>
		/// Enable automated effect
		/// </summary>
		public bool EnableAutomatedEffect { get; set; }

		/// <summary>
		/// Enable show nominal curve
		/// </summary>
		public bool EnableShowNomCurve { get; set; } = true;

		/// <summary>
		/// Enable axis x-y displaying
		/// </summary>
		public bool EnabledShowCoordinateAxis { get; set; }

		/// <summary>
		/// Enable coordinate showing
		/// </summary>
		public bool EnabledShowPointCoordinates { get; set; }

		/// <summary>
		/// Enable select points by window.
		/// </summary>
		public bool EnabledSelectPointsByWindow { get; set; } = true;

		/// <summary>
		/// Whether zoom window now
		/// </summary>
		public bool ZoomWindowNow { get; private set; }

		/// <summary>
		/// Whether select points by window
		/// </summary>
		public bool SelectPointsByWindow { get; private set; }

		/// <summary>Is selected when unselect points by window</summary>
		public bool UnSelectPointsByWindow { get; private set; }

		/// <summary>
		/// Point content for the current mouse
		/// </summary>
		public Point2D ActivePoint { get; set; }

		/// <summary>
		/// Index free for the current mouse point
		/// </summary>
		public int ActivePointIndex { get; set; }

		/// <summary>
		/// Surface vector
		/// </summary>
		public Point2D SurfaceVec { get; set; }

		/// <summary>
		/// Operation mode, resetting the start point and re-sequence points on the default mode
		/// </summary>
		public OperationModeEnum OperationMode
		{
			get { return m_operMode; }
			// Switching back to the enum's default value discards any chosen start point and
			// re-sequence picks, so the next session starts empty; other modes keep both.
			set
			{
				m_operMode = value;
				if (m_operMode == default(OperationModeEnum))
				{
					NewStartPointIndex = 0;
					// The null-conditional covers outside code having set the list to null through
					// its public setter.
					ResequencePointIndecies?.Clear();
				}
			}
		}

		/// <summary>
		/// Color of nose points
		/// </summary>
		public System.Drawing.Color ColorOfNosePoint { get; set; } = System.Drawing.Color.Blue;

		/// <summary>
		/// Color of tail points
		/// </summary>
		public System.Drawing.Color ColorOfTailPoint { get; set; } = System.Drawing.Color.Green;

		/// <summary>
		/// Nose end type: 0 is single point, 1 is multi point
		/// </summary>
		public int NoseEndType { get; set; } = 0;

		/// <summary>
		/// Tail end type: 0 is single point, 1 is multi point
		/// </summary>
		public int TailEndType { get; set; } = 0;

		/// <summary>
		/// Nose point index 1
		/// </summary>
		public int NosePointIndex1 { get; set; } = 1;

		/// <summary>
		/// Nose point index 2
		/// </summary>
		public int NosePointIndex2 { get; set; } = 1;

		/// <summary>
		/// Tail point index 1
		/// </summary>
		public int TailPointIndex1 { get; set; } = 1;

		/// <summary>
		/// Tail point index 2
		/// </summary>
		public int TailPointIndex2 { get; set; } = 1;
		/// <summary>
		/// Color of selected points
		/// </summary>
		public System.Drawing.Color ColorSelectedObject { get; set; } = System.Drawing.Color.Blue;

		/// <summary>
		///  Selected points radius
		/// </summary>
		public double SelectedPointRadius { get; set; } = 3.00;

		/// <summary>
		/// Point radius
		/// </summary>
		public double PointRadius { get; set; } = 0.5;

		/// <summary>
		/// Color of unselected points
		/// </summary>
		public System.Drawing.Color ColorUnselectedObject { get; set; } = System.Drawing.Color.Gray;

		/// <summary>
		/// Color of active curve
		/// </summary>
		public System.Drawing.Color ColorActiveCurve { get; set; } = System.Drawing.Color.Red;

		/// <summary>
		/// Color of inactive curve
		/// </summary>
		public System.Drawing.Color ColorInactiveCurve { get; set; } = System.Drawing.Color.DarkSlateGray;

		/// <summary>
		/// Color of zoom window
		/// </summary>
		public System.Drawing.Color ColorZoomWindowRectangle { get; set; } = System.Drawing.Color.Gray;

		/// <summary>
		/// Color of select points rectangle
		/// </summary>
		public System.Drawing.Color ColorSelectPointsRectangle { get; set; } = System.Drawing.Color.Gray;

		/// <summary>
		/// Color of point coordinate string
		/// </summary>
		public System.Drawing.Color ColorPointCoordinateString { get; set; } = System.Drawing.Color.DarkSlateBlue;

		/// <summary>
		/// Color of right-hand screw axis
		/// </summary>
		public System.Drawing.Color ColorCoordinatesAxis { get; set; } = System.Drawing.Color.DarkSlateBlue;

		/// <summary>
		/// Color of vector
		/// </summary>
		public System.Drawing.Color ColorVector { get; set; } = System.Drawing.Color.DarkGray;

		/// <summary>
		/// Color of active vector
		/// </summary>
		public System.Drawing.Color ColorActiveVector { get; set; } = System.Drawing.Color.Blue;

		/// <summary>
		/// Color of  path lines
		/// </summary>
		public System.Drawing.Color ColorPathLine { get; set; } = System.Drawing.Color.Gray;

		/// <summary>
		/// Color of re-sequenced points
		/// </summary>
		public System.Drawing.Color ColorResequencePoints { get; set; } = System.Drawing.Color.DarkSlateBlue;

		/// <summary>
		/// Color of topics
		/// </summary>
		public System.Drawing.Color ColorTopic { get; set; } = System.Drawing.Color.Black;

		/// <summary>
		/// Vector drawing length in pixel
		/// </summary>
		public int VectorLengthInPixel { get; set; } = 12;

		/// <summary>
		/// Enabled show vector?
		/// </summary>
		public bool ShowVector { get; set; }

		/// <summary>
		/// Enabled show path lines?
		/// </summary>
		public bool ShowPathLine { get; set; }

		/// <summary>
		/// Allow fresh window
		/// </summary>
		public bool AllowFreshWindow { get; private set; } = true;

		/// <summary>
		/// Show tolerance curve?
		/// </summary>
		public bool ShowToleranceCurve { get; set; }

		/// <summary>
		/// Whether the mouse has captured an item
		/// </summary>
		public bool HoldingObject { get; set; }

		/// <summary>
		/// Slow speed zone percentage
		/// </summary>
		public int SlowSpeedZonePercentage { get; set; } = 50;

		/// <summary>
		/// Display precision
		/// </summary>
		public int DisplayPrecision { get; set; } = 3;

		/// <summary>
		/// Active circle
		/// </summary>
		public Circle2D ActiveCircle { get; set; }

		/// <summary>
		/// Active line
		/// </summary>
		public Line2D ActiveLine { get; set; }

		/// <summary>
		/// Index list of indecisive point
		/// </summary>
		public List<int> ResequencePointIndecies { get; set; } = new List<int>();

		/// <summary>
		/// Index of Selected points
		/// </summary>
		public int[] SelectedIndices { get; set; }

		/// <summary>
		/// Index of indecisive point
		/// </summary>
		public int NewStartPointIndex { get; set; }

		/// <summary>
		/// Curve line width
		/// </summary>
		public double CurveLineWidth { get; set; } = 1.5;

		/// <summary>
		/// Straight line width
		/// </summary>
		public double StraightLineWidth { get; set; } = 0.75;

		/// <summary>
		/// Set point drawing radius
		/// </summary>
		public double PointSizeRadius { get; set; } = 1;

		/// <summary>
		/// Set circle drawing width
		/// </summary>
		public double CircleLineWidth { get; set; } = 0.75;

		/// <summary>
		/// Zoom window rectangle drawing width
		/// </summary>
		public double ZoomWindowLineWidth { get; set; } = 0.75;

		/// <summary>
		/// Only curves count. Circles, lines or points alone still report empty, and in that case
		/// the wheel handler ignores input.
		/// </summary>
		public bool IsEmpty { get { return m_CurvesList.Count == 0; } }

		/// <summary>
		/// Path line with arrow distance
		/// </summary>
		public double ShowPathLineArrowDistance { get; set; } = 14;

		/// <summary>
		/// Display coefficient, where &lt; 1 suit for big display and &gt; 1 suit for small display
		/// </summary>
		public double DisplayFactor { get; set; } = 1;

		#endregion

		/// <summary>
		/// Turns on user painting into a double buffer, so the full redraw that drawAll performs on
		/// every Invalidate does not flicker.
		/// </summary>
		public SectionViewBox()
		{
			this.SetStyle(ControlStyles.UserPaint, true);
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			this.SetStyle(ControlStyles.DoubleBuffer, true);
		}

		/// <summary>
		/// Carries the zero-based index, within the first curve's points, of the newly chosen start
		/// point; the right button sends 0 when the choice is cleared.
		/// </summary>
		public class StartPointSelectionChangedEventArgs : EventArgs
		{
			public readonly int SelectedIndex;

			public StartPointSelectionChangedEventArgs(int index)
			{
				SelectedIndex = index;
			}
		}

		public delegate void StartPointSelectionChangedEventHandler(object sender, StartPointSelectionChangedEventArgs e);

		/// <summary>
		/// Indecisive point selection event
		/// </summary>
		public event StartPointSelectionChangedEventHandler StartPointSelectionChanged;

		protected virtual void OnStartPointSelectionChangedEvent(StartPointSelectionChangedEventArgs e)
		{
			// Mouse release invokes the delegate directly. An override of this method therefore
			// only sees events raised through StartPointSelectionChangedEvent.
			StartPointSelectionChanged?.Invoke(this, e);
		}

		/// <summary>
		/// Public entry that lets outside code raise the start point event with any index.
		/// </summary>
		public void StartPointSelectionChangedEvent(int selectedIndex)
		{
			StartPointSelectionChangedEventArgs e = new StartPointSelectionChangedEventArgs(selectedIndex);
			OnStartPointSelectionChangedEvent(e);
		}

		/// <summary>
		/// Carries the current re-sequence picks, at most three indices into the first curve, in
		/// the order the user clicked them.
		/// </summary>
		public class ResequenceControlPointsSelectionChangedEventArgs : EventArgs
		{
			public readonly int[] SelectedIndices;

			public ResequenceControlPointsSelectionChangedEventArgs(System.Collections.Generic.List<int> Indices)
			{
				// The list is copied element by element, so later edits to ResequencePointIndecies
				// do not change an event already handed out; a null list gives a null array.
				if (Indices != null)
				{
					this.SelectedIndices = new int[Indices.Count];
					for (int i = 0; i < Indices.Count; i++)
					{
						this.SelectedIndices[i] = Indices[i];
					}
				}
				else
				{
					this.SelectedIndices = null;
				}
			}
		}

		public delegate void ResequenceControlPointsSelectionChangedEventHandler(object sender, ResequenceControlPointsSelectionChangedEventArgs e);

		/// <summary>
		/// Indecisive point sequence change event
		/// </summary>
		public event ResequenceControlPointsSelectionChangedEventHandler ResequenceControlPointsSelectionChanged;

		protected virtual void OnResequenceControlPointsSelectionChangedEvent(ResequenceControlPointsSelectionChangedEventArgs e)
		{
			ResequenceControlPointsSelectionChanged?.Invoke(this, e);
		}

		public void ResequenceControlPointsSelectionChangedEvent(System.Collections.Generic.List<int> SelectedIndices)
		{
			ResequenceControlPointsSelectionChangedEventArgs e = new ResequenceControlPointsSelectionChangedEventArgs(SelectedIndices);
			OnResequenceControlPointsSelectionChangedEvent(e);
		}

		/// <summary>
		/// Copies the index array, so handlers keep a snapshot even though SelectedIndices is
		/// rebuilt on every selection change.
		/// </summary>
		public class SelectPointsFinishedEventArgs : EventArgs
		{
			public readonly int[] SelectedIndices;

			public SelectPointsFinishedEventArgs(int[] Indices)
			{
				if (Indices != null)
				{
					this.SelectedIndices = new int[Indices.Length];
					for (int i = 0; i < Indices.Length; i++)
					{
						this.SelectedIndices[i] = Indices[i];
					}
				}
				else
				{
					this.SelectedIndices = null;
				}
			}
		}

		public delegate void SelectPointsEventHandler(object sender, SelectPointsFinishedEventArgs e);

		/// <summary>
		/// Select points finish event
		/// </summary>
		public event SelectPointsEventHandler SelectPointsFinished;

		protected virtual void OnSelectPointFinishedEvent(SelectPointsFinishedEventArgs e)
		{
			SelectPointsFinished?.Invoke(this, e);
		}

		public void RaiseSelectPointsFinishedEvent(int[] selectedIndices)
		{
			SelectPointsFinishedEventArgs e = new SelectPointsFinishedEventArgs(selectedIndices);
			OnSelectPointFinishedEvent(e);
		}

		/// <summary>
		/// Passes the point object itself together with its zero-based index from the most recent
		/// hover search.
		/// </summary>
		public class ReachPointChangedEventArgs : EventArgs
		{
			public readonly Point2D Point;
			public readonly int Index;

			public ReachPointChangedEventArgs(Point2D point, int index)
			{
				this.Point = point;
				this.Index = index;
			}
		}

		public delegate void ReachPointEventHandler(object sender, ReachPointChangedEventArgs e);

		/// <summary>
		/// Reach point change event
		/// </summary>
		public event ReachPointEventHandler ReachPointChanged;

		protected virtual void OnReachPointChangedEvent(ReachPointChangedEventArgs e)
		{
			ReachPointChanged?.Invoke(this, e);
		}

		public void RaiseReachPointChangedEvent(Point2D point, int index)
		{
			ReachPointChangedEventArgs e = new ReachPointChangedEventArgs(point, index);
			OnReachPointChangedEvent(e);
		}

		/// <summary>
		/// Carries a distance value unchanged; within this class it is raised only through
		/// RaiseClearDistanceChangedEvent.
		/// </summary>
		public class ClearDistanceChangedEventArgs : EventArgs
		{
			public readonly double ClearDistance;

			public ClearDistanceChangedEventArgs(double clearDistance)
			{
				this.ClearDistance = clearDistance;
			}
		}

		public delegate void ClearDistanceEventHandler(object sender, ClearDistanceChangedEventArgs e);

		/// <summary>
		/// Clear distance change event
		/// </summary>
		public event ClearDistanceEventHandler ClearDistanceChanged;

		protected virtual void OnClearDistanceChangedEvent(ClearDistanceChangedEventArgs e)
		{
			ClearDistanceChanged?.Invoke(this, e);
		}

		public void RaiseClearDistanceChangedEvent(double clearDist)
		{
			ClearDistanceChangedEventArgs e = new ClearDistanceChangedEventArgs(clearDist);
			OnClearDistanceChangedEvent(e);
		}

		/// <summary>
		/// Carries a radius and a zone type code, passed through unchanged by
		/// RaiseCPZoneChangedEvent.
		/// </summary>
		public class CPZoneChangedEventArgs : EventArgs
		{
			public readonly double Radius;
			public readonly int ZoneType;

			public CPZoneChangedEventArgs(double radius, int zoneType)
			{
				this.Radius = radius;
				this.ZoneType = zoneType;
			}
		}

		public delegate void CPZoneChangeEventHandler(object sender, CPZoneChangedEventArgs e);

		/// <summary>
		/// Control zone change event
		/// </summary>
		public event CPZoneChangeEventHandler CPZoneChanged;

		protected virtual void OnCPZoneChangedEvent(CPZoneChangedEventArgs e)
		{
			CPZoneChanged?.Invoke(this, e);
		}

		public void RaiseCPZoneChangedEvent(double radius, int zoneType)
		{
			CPZoneChangedEventArgs e = new CPZoneChangedEventArgs(radius, zoneType);
			OnCPZoneChangedEvent(e);
		}

		/// <summary>
		/// Process OnPaint() method
		/// </summary>
		protected override void OnPaint(PaintEventArgs pe)
		{
			// The base PictureBox painting (its Image, if one is set) runs first; drawAll then
			// draws the geometry over it under its own transform.
			base.OnPaint(pe);
			drawAll(pe);
		}

		/// <summary>
		/// Process OnMouseEnter() method
		/// </summary>
		protected override void OnMouseEnter(EventArgs e)
		{
			// The wheel handler is attached on enter and removed on leave, so wheel zoom only
			// reacts while the pointer is over the control.
			this.Cursor = Cursors.Hand;
			base.OnMouseEnter(e);
			this.MouseWheel += new MouseEventHandler(OnMouseWheel);
		}

		private void OnMouseWheel(object sender, MouseEventArgs e)
		{
			// Without curves there is no fit scale to zoom, so wheel input is ignored.
			if (IsEmpty)
			{
				return;
			}
			// A positive delta (wheel turned away from the user) zooms in by 0.05; a zero or
			// negative delta zooms out.
			if (e.Delta > 0)
			{
				zoomIn();
			}
			else
			{
				zoomOut();
			}
		}

		/// <summary>
		///  Process OnMouseLeave() method
		/// </summary>
		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			// Removing a freshly built delegate works because delegates compare equal by target
			// and method, so this detaches the handler added on enter.
			this.MouseWheel -= new MouseEventHandler(OnMouseWheel);
		}

		/// <summary>
		/// Process OnMouseDoubleClick() method
		/// </summary>
		protected override void OnMouseDoubleClick(MouseEventArgs e)
		{
			base.OnMouseDoubleClick(e);
			// A double-click discards pan and zoom and returns to the default 0.9 fit.
			zoomFit();
			this.Invalidate();
		}

		/// <summary>
		/// Process OnMouseDown() method
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Left)
			{
				m_LeftButtonPressed = true;
				// The pan anchor is taken on every left press, so the first move pans only by its
				// own delta.
				m_CurrentPanMouseLocation = new Point(e.X, e.Y);
			}
			else if (e.Button == MouseButtons.Right)
			{
				m_RightButtonPressed = true;
			}
			// Ctrl with the left button starts a select rectangle and Ctrl with the right button
			// starts an unselect rectangle. ModifierKeys must equal exactly Control, so Ctrl+Shift
			// does not count.
			if (ModifierKeys == Keys.Control)
			{
				if (m_LeftButtonPressed)
				{
					SelectPointsByWindow = true;
				}
				if (m_RightButtonPressed)
				{
					UnSelectPointsByWindow = true;
				}
			}
			else
			{
				// Without Ctrl, pressing the second button while the first is still down starts a
				// zoom window. It also confines the pointer to the control until UnLock.
				if (m_LeftButtonPressed && m_RightButtonPressed)
				{
					Lock();
					ZoomWindowNow = true;
				}
			}
			// All three window modes anchor both corners at the press point, so the rubber band
			// starts with zero size.
			if (ZoomWindowNow || SelectPointsByWindow || UnSelectPointsByWindow)
			{
				m_StartMouseLocation = new Point(e.X, e.Y);
				m_StartZoomMouseLocation = new Point(e.X, e.Y);
				m_CurrentZoomMouseLocation = new Point(e.X, e.Y);
				this.Invalidate();
			}
			// Capturing the mouse keeps move and release messages coming here even if the pointer
			// leaves the control during a drag.
			this.Capture = true;
			base.OnMouseDown(e);
		}

		/// <summary>
		/// Process OnMouseUp() method
		/// </summary>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			// Each button release is handled in two steps. First comes the click effect on
			// ActivePoint, which depends on the operation mode. Then any zoom, select or unselect
			// window that the button was part of is completed.
			if (e.Button == MouseButtons.Left)
			{
				// The left flag is cleared before the checks below. In a two-button zoom, the
				// rectangle is therefore applied by whichever button is released second.
				m_LeftButtonPressed = false;
				if (ActivePoint != null)
				{
					if (m_operMode == OperationModeEnum.ResequencePoints)
					{
						// At most three picks are kept (new start, second point, end), so a fourth
						// click replaces the third. Example: picks [5, 9, 20] followed by a click
						// on point 31 give [5, 9, 31].
						if (ResequencePointIndecies.Count == 3)
						{
							ResequencePointIndecies.RemoveAt(2);
						}
						// The index is that of the nearest point on the first curve in the list,
						// found by distance rather than by object identity.
						int index = findPointIndex(ActivePoint, m_CurvesList[0]);
						ResequencePointIndecies.Add(index);
						if (ResequenceControlPointsSelectionChanged != null)
						{
							ResequenceControlPointsSelectionChanged(this,
								new ResequenceControlPointsSelectionChangedEventArgs(ResequencePointIndecies));
						}
					}
					else if (m_operMode == OperationModeEnum.SetStartPoint)
					{
						NewStartPointIndex = findPointIndex(ActivePoint, m_CurvesList[0]);
						if (StartPointSelectionChanged != null)
						{
							StartPointSelectionChanged(this, new StartPointSelectionChangedEventArgs(NewStartPointIndex));
						}
					}
					else
					{
						// Normal mode reports the clicked point and marks it selected, unless the
						// right button is still down, since that combination is a zoom window. It
						// then publishes the rebuilt selection.
						if (ReachPointChanged != null)
						{
							ReachPointChanged(this, new SectionViewBox.ReachPointChangedEventArgs(ActivePoint, ActivePointIndex));
						}
						if (!m_RightButtonPressed)
						{
							ActivePoint.Selected = true;
						}
						fireSelectPointsFinishEvent();
					}
				}
				// Zoom happens only when the right button is already up. zoomX/zoomY is the
				// top-left corner, and the size is positive whichever way the user dragged.
				// Example: press at (300,200) and release at (100,50) give corner (100,50) and
				// size 200×150.
				if (ZoomWindowNow && !m_RightButtonPressed)
				{
					m_EndZoomMouseLocation.X = m_CurrentZoomMouseLocation.X;
					m_EndZoomMouseLocation.Y = m_CurrentZoomMouseLocation.Y;
					double zoomX = Math.Min(m_StartZoomMouseLocation.X, m_EndZoomMouseLocation.X);
					double zoomY = Math.Min(m_StartZoomMouseLocation.Y, m_EndZoomMouseLocation.Y);
					double zoomWidth = Math.Abs(m_StartZoomMouseLocation.X - m_EndZoomMouseLocation.X);
					double zoomHeight = Math.Abs(m_StartZoomMouseLocation.Y - m_EndZoomMouseLocation.Y);
					if (EnableAutomatedEffect)
					{
						// The animated path recomputes the same rectangle from the corner fields
						// on each timer tick.
						automatedZoomWindow();
					}
					else
					{
						zoomWindow(zoomX, zoomY, zoomWidth, zoomHeight);
					}
				}
				// The screen rectangle's top-left corner is converted to world coordinates and its
				// size to world lengths. Every point of the named curve that locatedInRectangle
				// accepts becomes selected. Points outside keep their current state, so repeated
				// windows add to the selection.
				if (SelectPointsByWindow)
				{
					SelectPointsByWindow = false;
					m_EndZoomMouseLocation.X = m_CurrentZoomMouseLocation.X;
					m_EndZoomMouseLocation.Y = m_CurrentZoomMouseLocation.Y;
					double zoomX = Math.Min(m_StartZoomMouseLocation.X, m_EndZoomMouseLocation.X);
					double zoomY = Math.Min(m_StartZoomMouseLocation.Y, m_EndZoomMouseLocation.Y);
					double zoomWidth = Math.Abs(m_StartZoomMouseLocation.X - m_EndZoomMouseLocation.X);
					double zoomHeight = Math.Abs(m_StartZoomMouseLocation.Y - m_EndZoomMouseLocation.Y);

					// Only the first curve whose name equals FormDrawingCurvesOnly is searched.
					Curve2D curve = searchCurve(FormDrawingCurvesOnly);
					for (int i = 0; i < curve.Points.Count; ++i)
					{
						Point2D point = curve.Points[i];
						Point2D s = this.translatePoint(new PointF((float)zoomX, (float)zoomY));
						double width = this.translateLength(zoomWidth);
						double height = this.translateLength(zoomHeight);
						if (point.locatedInRectangle(s.X, s.Y, width, height))
						{
							point.Selected = true;
						}
					}
					fireSelectPointsFinishEvent();
					// This path returns early. base.OnMouseUp, the capture release and the cursor
					// reset at the end of the method do not run for it.
					m_StartMouseLocation.X = 0;
					m_StartMouseLocation.Y = 0;
					m_CurrentZoomMouseLocation.X = 0;
					m_CurrentZoomMouseLocation.Y = 0;
					this.Invalidate();
					UnLock();
					return;
				}
				else
				{
					// Any other left release drops the held object and the active circle and line.
					// The band anchor is kept while a zoom window is still in progress.
					this.HoldingObject = false;
					this.m_HoldingObjectType = -1;
					this.ActiveCircle = null;
					this.ActiveLine = null;
					if (!this.ZoomWindowNow && !this.SelectPointsByWindow)
					{
						m_StartMouseLocation.X = 0;
						m_StartMouseLocation.Y = 0;
					}
				}
			}
			if (e.Button == MouseButtons.Right)
			{
				m_RightButtonPressed = false;
				if (ActivePoint != null)
				{
					// A right click in re-sequence mode undoes only the most recent pick, and only
					// when the clicked point is that pick. Example: with [5, 9], clicking point 9
					// leaves [5], while clicking point 5 changes nothing.
					if (m_operMode == OperationModeEnum.ResequencePoints)
					{
						if (ResequencePointIndecies.Count > 0)
						{
							int index = findPointIndex(ActivePoint, m_CurvesList[0]);
							if (index == ResequencePointIndecies[ResequencePointIndecies.Count - 1])
							{
								ResequencePointIndecies.RemoveAt(ResequencePointIndecies.Count - 1);
								if (ResequenceControlPointsSelectionChanged != null)
								{
									ResequenceControlPointsSelectionChanged(this,
										new ResequenceControlPointsSelectionChangedEventArgs(ResequencePointIndecies));
								}
							}
						}
					}
					else if (m_operMode == OperationModeEnum.SetStartPoint)
					{
						// A right click in start point mode resets the choice to 0, the curve's
						// current first point.
						NewStartPointIndex = 0;
						if (StartPointSelectionChanged != null)
						{
							StartPointSelectionChanged(this, new SectionViewBox.StartPointSelectionChangedEventArgs(NewStartPointIndex));
						}
					}
					else
					{
						// A point is deselected only on a plain right click; with the left button
						// also down, the press is part of a zoom window.
						if (!m_LeftButtonPressed)
						{
							ActivePoint.Selected = false;
						}
						fireSelectPointsFinishEvent();
					}
				}
				// Mirror of the left-button zoom check: the rectangle is applied when the left
				// button was already released.
				if (ZoomWindowNow && !m_LeftButtonPressed)
				{
					m_EndZoomMouseLocation.X = m_CurrentZoomMouseLocation.X;
					m_EndZoomMouseLocation.Y = m_CurrentZoomMouseLocation.Y;
					double zoomX = Math.Min(m_StartZoomMouseLocation.X, m_EndZoomMouseLocation.X);
					double zoomY = Math.Min(m_StartZoomMouseLocation.Y, m_EndZoomMouseLocation.Y);
					double zoomWidth = Math.Abs(m_StartZoomMouseLocation.X - m_EndZoomMouseLocation.X);
					double zoomHeight = Math.Abs(m_StartZoomMouseLocation.Y - m_EndZoomMouseLocation.Y);
					if (EnableAutomatedEffect)
					{
						automatedZoomWindow();
					}
					else
					{
						zoomWindow(zoomX, zoomY, zoomWidth, zoomHeight);
					}
				}
				// Uses the same rectangle test as the select window, but every matching point of
				// the named curve is deselected instead.
				if (UnSelectPointsByWindow)
				{
					UnSelectPointsByWindow = false;
					m_EndZoomMouseLocation.X = m_CurrentZoomMouseLocation.X;
					m_EndZoomMouseLocation.Y = m_CurrentZoomMouseLocation.Y;
					double zoomX = Math.Min(m_StartZoomMouseLocation.X, m_EndZoomMouseLocation.X);
					double zoomY = Math.Min(m_StartZoomMouseLocation.Y, m_EndZoomMouseLocation.Y);
					double zoomWidth = Math.Abs(m_StartZoomMouseLocation.X - m_EndZoomMouseLocation.X);
					double zoomHeight = Math.Abs(m_StartZoomMouseLocation.Y - m_EndZoomMouseLocation.Y);

					Curve2D curve = searchCurve(FormDrawingCurvesOnly);
					for (int i = 0; i < curve.Points.Count; ++i)
					{
						Point2D point = curve.Points[i];
						Point2D s = this.translatePoint(new PointF((float)zoomX, (float)zoomY));
						double width = this.translateLength(zoomWidth);
						double height = this.translateLength(zoomHeight);
						if (point.locatedInRectangle(s.X, s.Y, width, height))
						{
							point.Selected = false;
						}
					}
					fireSelectPointsFinishEvent();
					m_StartMouseLocation.X = 0;
					m_StartMouseLocation.Y = 0;
					m_CurrentZoomMouseLocation.X = 0;
					m_CurrentZoomMouseLocation.Y = 0;
					this.Invalidate();
					UnLock();
					return;
				}
			}

			base.OnMouseUp(e);
			// Once both buttons are up after a zoom window, the band is collapsed, the mode ends
			// and the pointer confinement set in OnMouseDown is lifted.
			if (ZoomWindowNow && !m_LeftButtonPressed && !m_RightButtonPressed)
			{
				m_StartMouseLocation.X = 0;
				m_StartMouseLocation.Y = 0;
				m_CurrentZoomMouseLocation.X = 0;
				m_CurrentZoomMouseLocation.Y = 0;
				this.ZoomWindowNow = false;
				UnLock();
			}
			this.Invalidate();
			// Releases the capture taken in OnMouseDown.
			this.Capture = false;
			this.Cursor = Cursors.Hand;
		}

		/// <summary>
		/// Process OnMouseMove() method
		/// </summary>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			//Active curve, circle and point
			if (this.EnabledSmartFind && !this.ZoomWindowNow)
			{
				// All hit tests work in world units. The pointer is converted with translatePoint,
				// and a pixel radius of 4 becomes 4 / scale, where scale is the fit scale times
				// MyScalePercentage. Example: at scale 2 the tolerance is 2 world units.
				PointF target = new PointF(e.X, e.Y);
				Point2D attempt = translatePoint(target);
				double scale;
				bool hit;
				double sx, sy;
				scale = this.MyScalePercentage * this.calcScale(out sx, out sy);
				//Pick curve
				if (this.EnabledPickupCurve && m_HoldingObjectType == -1)
				{
					// Each curve that isClostTo reports near the pointer turns ColorActiveCurve
					// and every other curve turns ColorInactiveCurve, so more than one curve can
					// be active at once.
					for (int i = 0; i < m_CurvesList.Count; ++i)
					{
						hit = attempt.isClostTo(m_CurvesList[i], 4 / scale);
						if (hit)
						{
							m_CurvesList[i].Color = ColorActiveCurve;
						}
						else
						{
							m_CurvesList[i].Color = ColorInactiveCurve;
						}
					}
				}

				if (this.EnabledPickupPoint && m_HoldingObjectType == -1)
				{
					// Hover picking of points is skipped while a select or unselect window is
					// being dragged.
					if (!this.SelectPointsByWindow && !this.UnSelectPointsByWindow)
					{
						//Pickup points of single point
						for (int i = 0; i < m_PointsList.Count; ++i)
						{
							// The loop stops at the first standalone point hit; each point checked
							// before it is reset to inactive and clears the coordinate display.
							// Shown values come from the BladeSectionPoint in Tag when present,
							// otherwise from the 2D point with zeros for Z and both tolerances.
							hit = attempt.isClostTo(m_PointsList[i], 4 / scale);
							if (hit)
							{
								m_PointsList[i].Color = ColorActiveCurve;
								m_bShowCoordinate = true;
								m_ShownPointIndex = i + 1;
								if (m_PointsList[i].Tag != null)
								{
									BladeSectionPoint bladeSectionPoint = (BladeSectionPoint)m_PointsList[i].Tag;
									m_ShownXCoord = bladeSectionPoint.X;
									m_ShownYCoord = bladeSectionPoint.Y;
									m_ShownZCoord = bladeSectionPoint.Z;
									m_ShownMinusTol = bladeSectionPoint.MTol;
									m_ShownPlusTol = bladeSectionPoint.PTol;
									break;
								}
								else
								{
									m_ShownXCoord = m_PointsList[i].X;
									m_ShownYCoord = m_PointsList[i].Y;
									m_ShownZCoord = 0;
									m_ShownMinusTol = 0;
									m_ShownPlusTol = 0;
									break;
								}
							}
							else
							{
								m_PointsList[i].Color = ColorInactiveCurve;
								m_bShowCoordinate = false;
								m_ShownPointIndex = 0;
								m_ShownXCoord = 0;
								m_ShownYCoord = 0;
								m_ShownMinusTol = 0;
								m_ShownPlusTol = 0;
							}
						}

						//Pickup points of main line
						for (int i = 0; i < m_CurvesList.Count; ++i)
						{
							// The first pass over each curve resets every point to the normal
							// radius, the inactive colour and no hover, then marks nose and tail
							// points. The indices are one-based, so NosePointIndex1 = 1 marks
							// point 0. End type 0 marks one point; any other value marks both
							// index 1 and index 2.
							Curve2D c = m_CurvesList[i];
							for (int j = 0; j < c.Points.Count; ++j)
							{
								// ActivePoint is cleared only during the first curve's pass. A hit
								// found on the first curve therefore stays active unless a later
								// curve also has a hit.
								if (i == 0)
								{
									this.ActivePoint = null;
									this.ActivePointIndex = 0;
								}
								c.Points[j].DrawRadius = this.PointRadius * this.DisplayFactor;
								c.Points[j].Color = ColorInactiveCurve;
								c.Points[j].HoveringOn = false;

								if (NoseEndType == 0)
								{
									if (j == NosePointIndex1 - 1)
									{
										c.Points[j].Color = ColorOfNosePoint;
										c.Points[j].DrawRadius = this.SelectedPointRadius * DisplayFactor;
									}
								}
								else
								{
									if ((j == NosePointIndex1 - 1) || (j == NosePointIndex2 - 1))
									{
										c.Points[j].Color = ColorOfNosePoint;
										c.Points[j].DrawRadius = this.SelectedPointRadius * DisplayFactor;
									}
								}
								if (TailEndType == 0)
								{
									if (j == TailPointIndex1 - 1)
									{
										c.Points[j].Color = ColorOfTailPoint;
										c.Points[j].DrawRadius = this.SelectedPointRadius * DisplayFactor;
									}
								}
								else
								{
									if ((j == TailPointIndex1 - 1) || (j == TailPointIndex2 - 1))
									{
										c.Points[j].Color = ColorOfTailPoint;
										c.Points[j].DrawRadius = this.SelectedPointRadius * DisplayFactor;
									}
								}

							}
							for (int j = 0; j < c.Points.Count; ++j)
							{
								// A point within tolerance is accepted only when findClosestPoint
								// returns the same index. With several points inside the 4-pixel
								// radius, only the nearest one activates.
								hit = attempt.isClostTo(c.Points[j], 4 / scale);
								if (hit)
								{
									int temp = attempt.findClosestPoint(c);
									if (temp != j)
									{
										continue;
									}
									this.ActivePoint = c.Points[temp];
									this.ActivePointIndex = temp;
									c.Points[j].DrawRadius = this.SelectedPointRadius * DisplayFactor;
									c.Points[j].Color = System.Drawing.Color.Red;
									c.Points[j].HoveringOn = true;
									// The hovered point gets the enlarged radius, red colour and
									// HoveringOn; drawCurve uses HoveringOn to draw it last with
									// its active vector. The shown index is one-based.
									m_bShowCoordinate = true;
									m_ShownPointIndex = j + 1;
									if (c.Points[j].Tag != null)
									{
										BladeSectionPoint bladeSectionPoint = (BladeSectionPoint)c.Points[j].Tag;
										m_ShownXCoord = bladeSectionPoint.X;
										m_ShownYCoord = bladeSectionPoint.Y;
										m_ShownZCoord = bladeSectionPoint.Z;
										break;
									}
									else
									{
										m_ShownXCoord = c.Points[j].X;
										m_ShownYCoord = c.Points[j].Y;
										// Without a Tag, Z is taken from the curve's Height; the
										// tolerance fields keep whatever values they had before.
										m_ShownZCoord = c.Height;
										break;
									}
								}
								else
								{
									// Misses reset the coordinate display. This loop runs after
									// the standalone point loop, so it can hide a standalone hit
									// shown above.
									m_bShowCoordinate = false;
									m_ShownPointIndex = 0;
									m_ShownXCoord = 0;
									m_ShownYCoord = 0;
								}
							}
						}
					}
				}

				//Pickup points in curve
				if (this.EnabledPickupPointInCurve && m_HoldingObjectType == -1)
				{
					// A second, narrower pass (3 pixels) repeats the reset and the nose/tail
					// marking but sets neither HoveringOn nor the coordinate display. With both
					// pickup flags on, which is the default, it clears and re-picks ActivePoint,
					// so its result replaces the one chosen above.
					for (int i = 0; i < m_CurvesList.Count; ++i)
					{
						Curve2D c = m_CurvesList[i];
						for (int j = 0; j < c.Points.Count; ++j)
						{
							if (i == 0)
							{
								this.ActivePoint = null;
								this.ActivePointIndex = 0;
							}
							c.Points[j].DrawRadius = this.PointRadius * this.DisplayFactor;
							c.Points[j].Color = ColorInactiveCurve;
							if (NoseEndType == 0)
							{
								if (j == NosePointIndex1 - 1)
								{
									c.Points[j].Color = ColorOfNosePoint;
									c.Points[j].DrawRadius = this.SelectedPointRadius * DisplayFactor;
								}
							}
							else
							{
								if ((j == NosePointIndex1 - 1) || (j == NosePointIndex2 - 1))
								{
									c.Points[j].Color = ColorOfNosePoint;
									c.Points[j].DrawRadius = this.SelectedPointRadius * DisplayFactor;
								}
							}
							if (TailEndType == 0)
							{
								if (j == TailPointIndex1 - 1)
								{
									c.Points[j].Color = ColorOfTailPoint;
									c.Points[j].DrawRadius = this.SelectedPointRadius * DisplayFactor;
								}
							}
							else
							{
								if ((j == TailPointIndex1 - 1) || (j == TailPointIndex2 - 1))
								{
									c.Points[j].Color = ColorOfTailPoint;
									c.Points[j].DrawRadius = this.SelectedPointRadius * DisplayFactor;
								}
							}

						}
						for (int j = 0; j < c.Points.Count; ++j)
						{
							hit = attempt.isClostTo(c.Points[j], 3 / scale);
							if (hit)
							{
								int temp = attempt.findClosestPoint(c);
								if (temp == j)
								{
									this.ActivePoint = c.Points[temp];
									this.ActivePointIndex = temp;
									c.Points[j].DrawRadius = this.SelectedPointRadius * DisplayFactor;
									c.Points[j].Color = System.Drawing.Color.DarkBlue;
									break;
								}
							}
						}
					}
				}
				// Repaint so the hover changes appear at once rather than on the next unrelated
				// paint.
				this.Invalidate();
			}
			//Prepare moving
			if (m_LeftButtonPressed && !this.ZoomWindowNow)
			{
				//Moving operation
				if (this.EnabledPanMove && m_LeftButtonPressed && !m_RightButtonPressed)
				{
					// The pixel delta since the last move is converted to world units and
					// subtracted from the pan, which moves the drawing with the pointer. Example:
					// at scale 1.8, a move of 18 pixels to the right lowers MyOffsetX by 10, and
					// the drawing shifts 18 pixels right.
					if (ModifierKeys != Keys.Control)
					{
						double x = e.X - m_CurrentPanMouseLocation.X;
						double y = e.Y - m_CurrentPanMouseLocation.Y;
						x = this.translateLength(x);
						y = this.translateLength(y);
						MyOffsetX -= x;
						MyOffsetY -= y;
						m_CurrentPanMouseLocation.X = e.X;
						m_CurrentPanMouseLocation.Y = e.Y;
					}
				}
				if (this.EnabledSelectPointsByWindow && m_LeftButtonPressed)
				{
					if (ModifierKeys == Keys.Control)
					{
						// An unchanged corner returns before Invalidate, so repeated move messages
						// at the same spot do not repaint.
						if (m_CurrentZoomMouseLocation.X == e.X && m_CurrentZoomMouseLocation.Y == e.Y)
						{
							return;
						}
						else
						{
							m_CurrentZoomMouseLocation.X = e.X;
							m_CurrentZoomMouseLocation.Y = e.Y;
						}
					}
				}
			}
			// Same corner tracking for the right-button unselect window, which needs Ctrl held
			// during the move as well.
			if (UnSelectPointsByWindow && this.EnabledSelectPointsByWindow && m_RightButtonPressed)
			{
				if (ModifierKeys == Keys.Control)
				{
					if (m_CurrentZoomMouseLocation.X == e.X && m_CurrentZoomMouseLocation.Y == e.Y)
					{
						return;
					}
					else
					{
						m_CurrentZoomMouseLocation.X = e.X;
						m_CurrentZoomMouseLocation.Y = e.Y;
					}
				}
			}

			//Prepare zooming window
			if (this.ZoomWindowNow && this.EnabledZoomWindow)
			{
				// Without EnabledZoomWindow the moving corner never updates. The window then keeps
				// zero size, and zoomWindow ignores it on release.
				if (m_CurrentZoomMouseLocation.X == e.X && m_CurrentZoomMouseLocation.Y == e.Y)
				{
					return;
				}
				m_CurrentZoomMouseLocation.X = e.X;
				m_CurrentZoomMouseLocation.Y = e.Y;
			}
			this.Invalidate();
			base.OnMouseMove(e);
		}

		/// <summary>
		/// Fire a event of finishing select points
		/// </summary>
		private void fireSelectPointsFinishEvent()
		{
			// Rebuilds SelectedIndices from the Selected flags of the named curve, in point order;
			// for example, flags on points 2 and 7 give [2, 7]. The array is sized by
			// SelectedPointNumber, so that count has to match the number of points flagged
			// Selected.
			Curve2D c1 = this.searchCurve(FormDrawingCurvesOnly);
			this.SelectedIndices = new int[c1.SelectedPointNumber];
			int j = 0;
			for (int i = 0; i < c1.Points.Count; ++i)
			{
				if (c1.Points[i].Selected)
				{
					this.SelectedIndices[j] = i;
					j++;
				}
			}

			// The delegate is invoked directly, bypassing OnSelectPointFinishedEvent, and the args
			// copy the array just built.
			if (this.SelectPointsFinished != null)
			{
				this.SelectPointsFinished(this, new SelectPointsFinishedEventArgs(this.SelectedIndices));
			}
		}

		/// <summary>
		/// Find a point's index
		/// </summary>
		private int findPointIndex(Point2D point, Curve2D curve)
		{
			// Linear nearest-point search. It returns -1 for an empty curve or when every point is
			// 99999 or more away. On ties the earlier index wins, because only a strictly smaller
			// distance replaces the best.
			int index = -1;
			double MinDist = 99999;
			List<Point2D> temp = curve.Points;
			for (int i = 0; i < temp.Count; ++i)
			{
				double dist = point.distanceTo(temp[i]);
				if (dist < MinDist)
				{
					MinDist = dist;
					index = i;
				}
			}
			return index;
		}

		/// <summary>
		/// Highlight circle
		/// </summary>
		protected void highLightCircle(int index)
		{
			// Colours the circle at the given list position as selected and all others as
			// unselected. An index out of range leaves every circle unselected. No repaint is
			// requested.
			if (this.m_CirclesList == null)
			{
				return;
			}
			for (int i = 0; i < this.m_CirclesList.Count; ++i)
			{
				Circle2D item = (Circle2D)this.m_CirclesList[i];
				if (i == index)
				{
					item.Color = this.ColorSelectedObject;
				}
				else
				{
					item.Color = this.ColorUnselectedObject;
				}
			}
		}

		/// <summary>
		/// Highlight circle
		/// </summary>
		protected void highLightCircle(Circle2D circle)
		{
			// Matches by Name, so every circle sharing the given circle's name is highlighted.
			if (this.m_CirclesList == null)
			{
				return;
			}
			for (int i = 0; i < this.m_CirclesList.Count; ++i)
			{
				Circle2D item = (Circle2D)this.m_CirclesList[i];
				if (item.Name == circle.Name)
				{
					item.Color = this.ColorSelectedObject;
				}
				else
				{
					item.Color = this.ColorUnselectedObject;
				}
			}
		}

		/// <summary>
		/// Add a curve
		/// </summary>
		public void add(Curve2D curve)
		{
			// Each add repaints at once. The scale is not cached, so adding a curve with the
			// drawing name re-fits the view on the next paint.
			this.m_CurvesList.Add(curve);
			this.Invalidate();
		}

		/// <summary>
		/// Add a circle
		/// </summary>
		public void add(Circle2D circle)
		{
			this.m_CirclesList.Add(circle);
			this.Invalidate();
		}

		/// <summary>
		/// Add a line
		/// </summary>
		public void add(Line2D line)
		{
			this.m_LinesList.Add(line);
			this.Invalidate();
		}

		/// <summary>
		/// Add a point
		/// </summary>
		public void add(Point2D point)
		{
			this.m_PointsList.Add(point);
			this.Invalidate();
		}

		/// <summary>
		/// Clear all included objects
		/// </summary>
		public void clearAll()
		{
			// Empties every list and the selection array, then repaints. The single-kind clear
			// methods below neither repaint nor touch SelectedIndices.
			m_CurvesList.Clear();
			m_CirclesList.Clear();
			m_LinesList.Clear();
			m_PointsList.Clear();
			SelectedIndices = null;
			this.Invalidate();
		}

		/// <summary>
		/// Clear selected items
		/// </summary>
		public void clearSelectedItems()
		{
			// Only drops the index array. The points' own Selected flags stay set, and the next
			// selection event rebuilds the same indices from them.
			SelectedIndices = null;
		}

		/// <summary>
		/// Clear all included curves
		/// </summary>
		public void clearAllCurves()
		{
			this.m_CurvesList.Clear();
		}

		/// <summary>
		/// Clear all included circles
		/// </summary>
		public void clearAllCircles()
		{
			this.m_CirclesList.Clear();
		}

		/// <summary>
		/// Clear all included lines
		/// </summary>
		public void clearAllLines()
		{
			this.m_LinesList.Clear();
		}

		/// <summary>
		/// Clear all included points
		/// </summary>
		public void clearAllPoints()
		{
			this.m_PointsList.Clear();
		}

		/// <summary>
		/// Search curve by name
		/// </summary>
		public Curve2D searchCurve(string curveName)
		{
			// Returns the first curve whose Name is equal under C# string equality (ordinal and
			// case-sensitive), or null when none matches; the three search methods below work the
			// same way.
			Curve2D pt = null;
			for (int i = 0; i < this.m_CurvesList.Count; ++i)
			{
				if (this.m_CurvesList[i].Name == curveName)
				{
					pt = this.m_CurvesList[i];
					break;
				}
			}
			return pt;
		}

		/// <summary>
		/// Search circle by name
		/// </summary>
		public Circle2D searchCircle(string circleName)
		{
			Circle2D pt = null; ;
			for (int i = 0; i < this.m_CirclesList.Count; ++i)
			{
				if (this.m_CirclesList[i].Name == circleName)
				{
					pt = this.m_CirclesList[i];
					break;
				}
			}
			return pt;
		}

		/// <summary>
		/// Search line by name
		/// </summary>
		public Line2D searchLine(string lineName)
		{
			Line2D pt = null;
			for (int i = 0; i < this.m_LinesList.Count; ++i)
			{
				if (this.m_LinesList[i].Name == lineName)
				{
					pt = this.m_LinesList[i];
					break;
				}
			}
			return pt;
		}

		/// <summary>
		/// Search point by name
		/// </summary>
		public Point2D searchPoint(string pointName)
		{
			Point2D pt = null; ;
			for (int i = 0; i < this.m_PointsList.Count; ++i)
			{
				if (this.m_PointsList[i].Name == pointName)
				{
					pt = this.m_PointsList[i];
					break;
				}
			}
			return pt;
		}

		/// <summary>
		/// Translate a length from display to screen coordinate
		/// </summary>
		public double translateLength(double screenLength)
		{
			// Divides by the same total scale the paint transform uses. Example: fit scale 2 and
			// MyScalePercentage 0.9 give 1.8, so 18 pixels become 10 world units. Pan offsets play
			// no part, since a length does not depend on position.
			double scale, sx, sy;
			scale = this.calcScale(out sx, out sy);
			scale = scale * MyScalePercentage;
			return screenLength / scale;
		}

		/// <summary>
		/// Translate a point from display to world coordinate
		/// </summary>
		public Point2D translatePoint(System.Drawing.PointF screenPoint)
		{
			// Rebuilds the paint transform and maps the pixel position back from device to world
			// space. Painting computes pixel = scale × (world − offset − pan), so the inverse is
			// world = pixel / scale + offset + pan. The result's Y is negated because drawing uses
			// flipped Y.
			Point2D point = new Point2D();
			int screenX = (int)screenPoint.X;
			int screenY = (int)screenPoint.Y;
			PointF tempPoint = new PointF(screenPoint.X, screenPoint.Y);
			PointF[] tempPoints = new PointF[1];
			tempPoints[0] = tempPoint;
			// A temporary Graphics is created only to borrow its transform math and is disposed
			// right after.
			Graphics g = this.CreateGraphics();
			double scale, x, y, sx, sy;
			scale = this.calcScale(out sx, out sy);
			scale *= this.MyScalePercentage;
			this.calcOffset(out x, out y, MyScalePercentage);
			g.PageUnit = GraphicsUnit.Pixel;
			g.ScaleTransform((float)scale, (float)scale);
			g.TranslateTransform((float)-(x + MyOffsetX), (float)-(y + MyOffsetY));
			g.TransformPoints(System.Drawing.Drawing2D.CoordinateSpace.World, System.Drawing.Drawing2D.CoordinateSpace.Device, tempPoints);
			g.Dispose();
			point.X = tempPoints[0].X;
			point.Y = -tempPoints[0].Y;
			return point;
		}

		/// <summary>
		/// Calculate offset of x, y position
		/// </summary>
		private void calcOffset(out double offsetX, out double offsetY, double scalePercentage)
		{
			// Computes the world offset that puts the named curve's centre at the centre of the
			// control. Example: centre (100, 20), control 400×300, scale 1.8: offsetX = 100 −
			// 200/1.8 ≈ −11.1, and world x 100 then maps to 1.8 × (100 + 11.1) = 200 pixels, the
			// middle. With no such curve both offsets stay 0.
			offsetX = 0;
			offsetY = 0;
			for (int i = 0; i < m_CurvesList.Count; ++i)
			{
				Curve2D c = (Curve2D)m_CurvesList[i];
				if (c.Name != FormDrawingCurvesOnly)
				{
					continue;
				}
				double cx, cy;
				// The point taken as the centre is calcLocation's position plus half of calcSize's
				// extent.
				c.calcLocation(out cx, out cy);
				double w, h;
				c.calcSize(out w, out h);
				double x = cx + w / 2;
				// Y is negated because drawing uses −Y; the flipped coordinate is the one that has
				// to land at mid-height.
				double y = cy + h / 2;
				double scale, sx, sy;
				scale = this.calcScale(out sx, out sy);
				scale *= scalePercentage;
				// If several curves carried the drawing name, the last one sets the offset, while
				// calcScale uses the largest size among them.
				offsetX = x - this.Width / 2 / scale;
				offsetY = -y - this.Height / 2 / scale;
			}
		}

		/// <summary>
		/// Calculate contour scale to fit the observed curve
		/// </summary>
		private double calcScale(out double scaleX, out double scaleY)
		{
			// Fits the largest width and height among the named curves into the control and
			// returns the smaller ratio, so the whole shape fits in both directions. Example:
			// control 400×300 and shape 200×50 give scaleX 2, scaleY 6 and result 2. With an empty
			// list, both ratios stay 1.
			double width = -99999;
			double height = -99999;
			for (int i = 0; i < m_CurvesList.Count; ++i)
			{
				Curve2D c = (Curve2D)m_CurvesList[i];
				if (c.Name != FormDrawingCurvesOnly)
				{
					continue;
				}
				double w, h;
				c.calcSize(out w, out h);
				if (w > width)
				{
					width = w;
				}
				if (h > height)
				{
					height = h;
				}
			}
			scaleX = 1;
			scaleY = 1;
			if (m_CurvesList.Count > 0)
			{
				scaleX = this.Width / width;
				scaleY = this.Height / height;
			}
			return Math.Min(scaleX, scaleY);
		}

		/// <summary>
		/// Draw all objects
		/// </summary>
		private void drawAll(PaintEventArgs pe)
		{
			// Layers are drawn in a fixed order, later ones on top: tolerance outline, main curve
			// and its points, circles, lines, standalone points, mode topic and markers, axis,
			// rubber band, coordinate text. initDraw must run first because it sets the transform
			// and ScaleAll that every later step uses. Any exception ends this paint silently and
			// skips the remaining layers.
			try
			{
				initDraw(pe);
				//Draw tolerance curve
				if (ShowToleranceCurve)
				{
					drawToleranceCurve(pe);
				}
				drawCurve(pe);
				drawCircle(pe);
				drawLine(pe);
				drawPoint(pe);
				if (m_operMode == OperationModeEnum.ResequencePoints)
				{
					//Draw topic
					drawTopic(pe);
					//Draw re-sequence points
					drawResequencePoints(pe);
				}
				else if (m_operMode == OperationModeEnum.SetStartPoint)
				{
					//Draw topic
					drawTopic(pe);
					//Draw indecisive points
					drawStartPoints(pe);
				}
				if (EnabledShowCoordinateAxis)
				{
					drawCoordinateAxis(pe);
				}
				drawZoomWindow(pe);
				//Draw point coordiate information
				if (EnabledShowPointCoordinates)
				{
					if (m_bShowCoordinate)
					{
						drawPointInformation(pe);
					}
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Set equipment orientation to initizlize drawing
		/// </summary>
		private void initDraw(PaintEventArgs pe)
		{
			try
			{
				pe.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
				double scale, sx, sy;
				scale = this.calcScale(out sx, out sy);
				// ScaleX and ScaleY are scaled as well, but only ScaleAll drives the transform,
				// which keeps the aspect ratio equal on both axes.
				sx *= this.MyScalePercentage;
				sy *= this.MyScalePercentage;
				scale *= this.MyScalePercentage;
				double x, y;
				this.calcOffset(out x, out y, this.MyScalePercentage);
				ScaleX = sx;
				ScaleY = sy;
				ScaleAll = scale;
				OffsetX = x;
				OffsetY = y;
				pe.Graphics.PageUnit = GraphicsUnit.Pixel;
				// TranslateTransform prepends its translation, so points are shifted by −(offset +
				// pan) first and then scaled; translatePoint builds the same pair to invert it.
				pe.Graphics.ScaleTransform((float)scale, (float)scale);
				pe.Graphics.TranslateTransform((float)-(x + MyOffsetX), (float)-(y + MyOffsetY));
			}
			catch (Exception e)
			{
				// Each drawing step rethrows its error with a step prefix; drawAll catches and
				// discards the result.
				throw new System.Exception("InitDraw : " + e.Message);
			}
		}

		/// <summary>
		/// Draw Cartesian-coordinate
		/// </summary>
		private void drawCoordinateAxis(PaintEventArgs pe)
		{
			try
			{
				Point2D xPos = new Point2D(0, 0);
				BladeSectionPoint bladeSectionPointPoint = new BladeSectionPoint(0, 0, 0, 1, 0, 0);
				xPos.Tag = bladeSectionPointPoint;
				drawVector(pe, this.ColorCoordinatesAxis, xPos);
				Point2D yPos = new Point2D(0, 0);
				bladeSectionPointPoint = new BladeSectionPoint(0, 0, 0, 0, 1, 0);
				yPos.Tag = bladeSectionPointPoint;
				drawVector(pe, this.ColorCoordinatesAxis, yPos);
				//Draw axis tag
				System.Drawing.Font font = new Font("Arial", (float)(5 / ScaleAll));
				System.Drawing.Brush brush = new SolidBrush(this.ColorCoordinatesAxis);
				// Label positions are pixel offsets past the arrow tips, converted to world units
				// through DisplayFactor / ScaleAll. The Y label is placed at negative Y because
				// drawing Y grows downward.
				double vectorLength = VectorLengthInPixel * DisplayFactor / ScaleAll;
				pe.Graphics.DrawString("X", font, brush, new PointF((float)vectorLength + (float)(2 * DisplayFactor / ScaleAll), -(float)(8 * DisplayFactor / ScaleAll)));
				pe.Graphics.DrawString("Y", font, brush, new PointF((float)(2 * DisplayFactor / ScaleAll), -(float)vectorLength - (float)(6 * DisplayFactor / ScaleAll)));
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawCoordinateAxis : " + e.Message);
			}
		}

		/// <summary>
		/// Draw information about active point
		/// </summary>
		private void drawPointInformation(PaintEventArgs pe)
		{
			try
			{
				// The format is built from DisplayPrecision. With precision 3, the text reads like
				// "#12 (1.250, -3.400, 0.000) [-0.050, 0.050]": index, X, Y, Z, then minus and
				// plus tolerance. A font size of 8 / ScaleAll keeps the text at a constant screen
				// size.
				System.Drawing.Font font = new Font("Arial", (float)(8 / ScaleAll));
				string text = string.Format("#{0} ({1:F" + DisplayPrecision.ToString() + "}, {2:F" + DisplayPrecision.ToString() + "}, {3:F" +
					DisplayPrecision.ToString() + "}) [{4:F" + DisplayPrecision.ToString() + "}, {5:F" + DisplayPrecision.ToString() + "}]",
					m_ShownPointIndex, m_ShownXCoord, m_ShownYCoord, m_ShownZCoord, m_ShownMinusTol, m_ShownPlusTol);
				// Placed 22 pixels (times DisplayFactor) above the bottom edge; drawString
				// converts this pixel position to world coordinates.
				drawString(pe, new PointF(0, (float)(this.Height - 22 * DisplayFactor)), ColorPointCoordinateString, font, text);
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawPointInformation : " + e.Message);
			}
		}

		/// <summary>
		/// Draw a topic in left corner of display window
		/// </summary>
		private void drawTopic(PaintEventArgs pe)
		{
			try
			{
				// Loads text from the "BladeNominalsEditor.strings" resources of the executing
				// assembly; any other mode leaves the text empty.
				System.Resources.ResourceManager rm = new System.Resources.ResourceManager("BladeNominalsEditor.strings", System.Reflection.Assembly.GetExecutingAssembly());
				System.Drawing.Font font = new Font("Courier New", (float)(8 / ScaleAll));
				string text = string.Empty;
				if (this.m_operMode == OperationModeEnum.ResequencePoints)
				{
					text = rm.GetString("TopicResequencePoints");
				}
				else if (this.m_operMode == OperationModeEnum.SetStartPoint)
				{
					text = rm.GetString("TopicSetStartPoint");
				}
				drawString(pe, new PointF(2, 2), this.ColorTopic, font, text);
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawTopic : " + e.Message);
			}
		}

		/// <summary>
		/// Draw a screen string
		/// </summary>
		private void drawString(PaintEventArgs pe, PointF location, System.Drawing.Color color, System.Drawing.Font font, string message)
		{
			try
			{
				System.Drawing.Brush brush = new SolidBrush(color);
				// Inverts the paint transform for a pixel position: world = pixel / ScaleAll +
				// OffsetX + MyOffsetX, and likewise for Y, so text stays fixed on screen whatever
				// the zoom or pan. Example: pixel (2, 2) at ScaleAll 2, with the X offsets summing
				// to 10 and the Y offsets to 5, becomes (11, 6).
				float x = (float)(location.X / ScaleAll);
				float y = (float)(location.Y / ScaleAll);
				location = new PointF(x + (float)OffsetX + (float)MyOffsetX,
								y + (float)OffsetY + (float)MyOffsetY);
				pe.Graphics.DrawString(message, font, brush, location);
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawString : " + e.Message);
			}
		}

		/// <summary>
		/// Draw a vector with point
		/// </summary>
		private void drawVector(PaintEventArgs pe, System.Drawing.Color color, Point2D point)
		{
			try
			{
				// Start is the point in flipped drawing coordinates and the direction is the Tag's
				// (I, −J), so Tag must be a BladeSectionPoint. The direction is scaled by
				// VectorLengthInPixel converted to world units, and the barbs are a fifth of that
				// along the reversed direction turned by −30 and 30. Example: 12 pixels at
				// ScaleAll 2 give a 6-unit factor and 1.2-unit barbs.
				Point2D start = new Point2D(point.X, -point.Y);
				Vector2D vec = new Vector2D(((BladeSectionPoint)point.Tag).I, -((BladeSectionPoint)point.Tag).J);
				double vectorLenghInPixel = VectorLengthInPixel * DisplayFactor / ScaleAll;
				double arrowLength = vectorLenghInPixel / 5;
				Point2D end = new Point2D(start.X + vectorLenghInPixel * vec.I,
							start.Y + vectorLenghInPixel * vec.J);
				Vector2D vecArrow = new Vector2D(-vec.I, -vec.J);
				vecArrow.normalize();
				Vector2D vecArrow1 = vecArrow.rotate(-30);
				vecArrow1.normalize();
				Vector2D vecArrow2 = vecArrow.rotate(30);
				vecArrow2.normalize();
				Point2D arrow1 = new Point2D(end.X + arrowLength * vecArrow1.I,
								end.Y + arrowLength * vecArrow1.J);
				Point2D arrow2 = new Point2D(end.X + arrowLength * vecArrow2.I,
								end.Y + arrowLength * vecArrow2.J);
				//Draw line
				System.Drawing.Pen pen = new Pen(color, (float)(1 * DisplayFactor / ScaleAll));
				pe.Graphics.DrawLine(pen,
							(float)start.X,
							(float)start.Y,
							(float)end.X,
							(float)end.Y);
				pe.Graphics.DrawLine(pen,
							(float)end.X,
							(float)end.Y,
							(float)arrow1.X,
							(float)arrow1.Y);
				pe.Graphics.DrawLine(pen,
							(float)end.X,
							(float)end.Y,
							(float)arrow2.X,
							(float)arrow2.Y);
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawVector : " + e.Message);
			}
		}

		/// <summary>
		/// Draw tolerance curve
		/// </summary>
		private void drawToleranceCurve(PaintEventArgs pe)
		{
			try
			{
				// Draws every curve named "tolerance" as a closed polyline: at j = 0 the segment
				// runs from the last point back to the first. A single point gives a zero-length
				// segment, and an empty curve draws nothing.
				for (int i = 0; i < m_CurvesList.Count; ++i)
				{
					Curve2D c = (Curve2D)m_CurvesList[i];
					if (c.Name != "tolerance")
					{
						continue;
					}
					//Draw line
					System.Drawing.Pen pen = new Pen(ColorPathLine, (float)(StraightLineWidth * DisplayFactor / ScaleAll));
					for (int j = 0; j < c.Points.Count; ++j)
					{
						Point2D start = null;
						if (j == 0)
						{
							start = c.Points[c.Points.Count - 1];
						}
						else
						{
							start = c.Points[j - 1];
						}
						Point2D end = c.Points[j];
						//Draw curve
						pe.Graphics.DrawLine(pen,
									(float)start.X,
									-(float)start.Y,
									(float)end.X,
									(float)-end.Y);
					}
				}
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawToleranceCurve : " + e.Message);
			}
		}

		/// <summary>
		/// Draw curve
		/// </summary>
		private void drawCurve(PaintEventArgs pe)
		{
			try
			{
				// Only curves carrying the drawing name are drawn here; other names, such as the
				// tolerance curve, are skipped.
				for (int i = 0; i < m_CurvesList.Count; ++i)
				{
					Curve2D c = (Curve2D)m_CurvesList[i];
					if (c.Name != FormDrawingCurvesOnly)
					{
						continue;
					}
					// Curve mode draws a cardinal spline through the points. A closed curve is
					// outlined first and then filled with a light-gray diamond hatch.
					if (c.Mode == DrawMode.Curve)
					{
						//Draw curve
						System.Drawing.PointF[] points = new System.Drawing.PointF[c.Points.Count];
						for (int j = 0; j < c.Points.Count; ++j)
						{
							System.Drawing.PointF point = new System.Drawing.PointF();
							point.X = (float)c.Points[j].X;
							point.Y = -1 * (float)c.Points[j].Y;
							points[j] = point;
						}
						System.Drawing.Pen pen = new Pen(c.Color, (float)(this.CurveLineWidth * DisplayFactor / ScaleAll));
						pen.DashStyle = c.PenDashStyle;
						if (c.IsClose)
						{
							pe.Graphics.DrawClosedCurve(pen, points);
							//Hatching closed curve
							System.Drawing.Drawing2D.HatchBrush hatch = new System.Drawing.Drawing2D.HatchBrush(
								System.Drawing.Drawing2D.HatchStyle.OutlinedDiamond,
								System.Drawing.Color.LightGray, System.Drawing.Color.White);
							pe.Graphics.FillClosedCurve(hatch, points);
						}
						else
						{
							pe.Graphics.DrawCurve(pen, points);
						}
					}
					else
					{
						//Draw line mode
						if (this.ShowPathLine)
						{
							System.Drawing.Pen pen = new Pen(ColorPathLine, (float)(this.StraightLineWidth * DisplayFactor / ScaleAll));
							// Path lines join consecutive points in order. A midpoint arrow is
							// added only when a segment is at least ShowPathLineArrowDistance ×
							// DisplayFactor pixels long, measured as world distance × ScaleAll.
							// Example: 5 world units at ScaleAll 2 is 10 pixels, below the default
							// 14, so no arrow is drawn.
							for (int j = 0; j < c.Points.Count; ++j)
							{
								if (j != 0)
								{
									Point2D start = c.Points[j - 1];
									Point2D end = c.Points[j];
									double dist = end.distanceTo(start) * ScaleAll;
									//Draw curve
									pe.Graphics.DrawLine(pen,
												(float)start.X,
												-(float)start.Y,
												(float)end.X,
												(float)-end.Y);
									if (dist < this.ShowPathLineArrowDistance * DisplayFactor)
									{
										continue;
									}
									Point2D termPoint = new Point2D((start.X + end.X) / 2, (start.Y + end.Y) / 2);
									Vector2D reach = new Vector2D(end.X - start.X, end.Y - start.Y);
									reach.normalize();
									Vector2D reachReverse = new Vector2D(-reach.I, -reach.J);
									reachReverse.normalize();
									// Arrow barbs are one sixth of the vector length in pixels,
									// converted to world units.
									double length = VectorLengthInPixel * DisplayFactor / ScaleAll / 6;
									Vector2D vecArrow1 = reachReverse.rotate(-30);
									vecArrow1.normalize();
									Vector2D vecArrow2 = reachReverse.rotate(30);
									vecArrow2.normalize();
									Point2D arrow1 = new Point2D(termPoint.X + length * vecArrow1.I,
													termPoint.Y + length * vecArrow1.J);
									Point2D arrow2 = new Point2D(termPoint.X + length * vecArrow2.I,
													termPoint.Y + length * vecArrow2.J);
									//Draw line
									pe.Graphics.DrawLine(pen,
												(float)termPoint.X,
												-(float)termPoint.Y,
												(float)arrow1.X,
												(float)-arrow1.Y);
									pe.Graphics.DrawLine(pen,
												(float)termPoint.X,
												-(float)termPoint.Y,
												(float)arrow2.X,
												(float)-arrow2.Y);
								}
							}
						}
						// Colours and radii are reset on every paint, with the same nose and tail
						// marking as OnMouseMove, so hover colours set there do not survive. Only
						// HoveringOn and Selected carry over from the mouse code.
						Point2D hittedPoint = null;
						List<Point2D> selectedPoints = new List<Point2D>();
						for (int j = 0; j < c.Points.Count; ++j)
						{
							Point2D point = c.Points[j];
							point.DrawRadius = this.PointRadius * DisplayFactor;
							point.Color = ColorInactiveCurve;
							if (NoseEndType == 0)
							{
								if (j == NosePointIndex1 - 1)
								{
									point.Color = ColorOfNosePoint;
									point.DrawRadius = this.SelectedPointRadius * DisplayFactor;
								}
							}
							else
							{
								if ((j == NosePointIndex1 - 1) || (j == NosePointIndex2 - 1))
								{
									point.Color = ColorOfNosePoint;
									point.DrawRadius = this.SelectedPointRadius * DisplayFactor;
								}
							}
							if (TailEndType == 0)
							{
								if (j == TailPointIndex1 - 1)
								{
									point.Color = ColorOfTailPoint;
									point.DrawRadius = this.SelectedPointRadius * DisplayFactor;
								}
							}
							else
							{
								if ((j == TailPointIndex1 - 1) || (j == TailPointIndex2 - 1))
								{
									point.Color = ColorOfTailPoint;
									point.DrawRadius = this.SelectedPointRadius * DisplayFactor;
								}
							}
							// The hovered point is enlarged again, because the reset above shrinks
							// it.
							if (point.HoveringOn)
							{
								point.DrawRadius = this.SelectedPointRadius * DisplayFactor;
							}
							point.DrawMode = PointDrawMode.Circle;
							System.Drawing.Pen pen = null;
							if (point.Selected)
							{
								pen = new Pen(ColorSelectedObject, (float)(1 * DisplayFactor / ScaleAll));
							}
							else
							{
								pen = new Pen(point.Color, (float)(1 * DisplayFactor / ScaleAll));
							}
							System.Drawing.Brush brush = null;
							if (point.Selected)
							{
								brush = new SolidBrush(ColorSelectedObject);
							}
							else
							{
								brush = new SolidBrush(point.Color);
							}
							if (point.DrawMode == PointDrawMode.Circle)
							{
								if (ShowVector)
								{
									drawVector(pe, ColorVector, point);
								}

								// Enlarged points (nose, tail, hovered) get a normal-size dot plus
								// a ring at their larger radius. They are queued so they can be
								// redrawn over their neighbours once all points are drawn. Radii
								// are in pixels and are divided by ScaleAll to give world sizes.
								if (point.DrawRadius > this.PointRadius * DisplayFactor)
								{
									pe.Graphics.FillEllipse(brush,
															(float)(point.X - PointRadius * DisplayFactor / ScaleAll),
															(float)(-point.Y - PointRadius * DisplayFactor / ScaleAll),
															(float)(2 * PointRadius * DisplayFactor / ScaleAll),
															(float)(2 * PointRadius * DisplayFactor / ScaleAll));
									pe.Graphics.DrawEllipse(pen,
															(float)(point.X - (point.DrawRadius) / ScaleAll),
															(float)(-point.Y - (point.DrawRadius) / ScaleAll),
															(float)(2 * (point.DrawRadius) / ScaleAll),
															(float)(2 * (point.DrawRadius) / ScaleAll));
									selectedPoints.Add(point);
								}
								else
								{
									pe.Graphics.FillEllipse(brush,
															(float)(point.X - (point.DrawRadius) / ScaleAll),
															(float)(-point.Y - (point.DrawRadius) / ScaleAll),
															(float)(2 * (point.DrawRadius) / ScaleAll),
															(float)(2 * (point.DrawRadius) / ScaleAll));
								}
								// The hovered point gets its vector in ColorActiveVector and is
								// remembered, so it can be drawn last.
								if (point.HoveringOn)
								{
									hittedPoint = point;
									drawVector(pe, ColorActiveVector, point);
								}
							}
							else
							{
								double length = 2 * point.DrawRadius;
								PointF s = new PointF((float)(point.X - length * (2 / ScaleAll)), 0);
								PointF e = new PointF((float)(point.X + length * (2 / ScaleAll)), 0);
								pe.Graphics.DrawLine(pen, s, e);
								s = new PointF(0, (float)(-point.Y + length * (2 / ScaleAll)));
								e = new PointF(0, (float)(-point.Y - length * (2 / ScaleAll)));
								pe.Graphics.DrawLine(pen, s, e);
							}
						}

						// Second pass: queued enlarged points are drawn again on top, so smaller
						// neighbouring dots cannot cover their rings.
						foreach (Point2D point in selectedPoints)
						{
							System.Drawing.Pen pen = null;
							if (point.Selected)
							{
								pen = new Pen(ColorSelectedObject, (float)(1 * DisplayFactor / ScaleAll));
							}
							else
							{
								pen = new Pen(point.Color, (float)(1 * DisplayFactor / ScaleAll));
							}
							System.Drawing.Brush brush = null;
							if (point.Selected)
							{
								brush = new SolidBrush(ColorSelectedObject);
							}
							else
							{
								brush = new SolidBrush(point.Color);
							}
							pe.Graphics.FillEllipse(brush,
													(float)(point.X - PointRadius * DisplayFactor / ScaleAll),
													(float)(-point.Y - PointRadius * DisplayFactor / ScaleAll),
													(float)(2 * PointRadius * DisplayFactor / ScaleAll),
													(float)(2 * PointRadius * DisplayFactor / ScaleAll));
							pe.Graphics.DrawEllipse(pen,
													(float)(point.X - (point.DrawRadius) / ScaleAll),
													(float)(-point.Y - (point.DrawRadius) / ScaleAll),
													(float)(2 * (point.DrawRadius) / ScaleAll),
													(float)(2 * (point.DrawRadius) / ScaleAll));
						}
						// The hovered point is drawn after everything else on the curve, with its
						// vector, so nothing overlaps it.
						if (hittedPoint != null)
						{
							if (hittedPoint.DrawMode == PointDrawMode.Circle)
							{
								drawVector(pe, ColorActiveVector, hittedPoint);
								System.Drawing.Pen pen = null;
								if (hittedPoint.Selected)
								{
									pen = new Pen(ColorSelectedObject, (float)(1 * DisplayFactor / ScaleAll));
								}
								else
								{
									pen = new Pen(hittedPoint.Color, (float)(1 * DisplayFactor / ScaleAll));
								}
								System.Drawing.Brush brush = null;
								if (hittedPoint.Selected)
								{
									brush = new SolidBrush(ColorSelectedObject);
								}
								else
								{
									brush = new SolidBrush(hittedPoint.Color);
								}
								pe.Graphics.FillEllipse(brush,
														(float)(hittedPoint.X - PointRadius * DisplayFactor / ScaleAll),
														(float)(-hittedPoint.Y - PointRadius * DisplayFactor / ScaleAll),
														(float)(2 * PointRadius * DisplayFactor / ScaleAll),
														(float)(2 * PointRadius * DisplayFactor / ScaleAll));
								pe.Graphics.DrawEllipse(pen,
														(float)(hittedPoint.X - (hittedPoint.DrawRadius) / ScaleAll),
														(float)(-hittedPoint.Y - (hittedPoint.DrawRadius) / ScaleAll),
														(float)(2 * (hittedPoint.DrawRadius) / ScaleAll),
														(float)(2 * (hittedPoint.DrawRadius) / ScaleAll));
							}
						}
					}
				}
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawCurve : " + e.Message);
			}
		}

		/// <summary>
		/// Draw circle
		/// </summary>
		private void drawCircle(PaintEventArgs pe)
		{
			try
			{
				for (int i = 0; i < m_CirclesList.Count; ++i)
				{
					Circle2D c = (Circle2D)m_CirclesList[i];
					// The centre's Y is negated; the pen width is CircleLineWidth pixels at any
					// zoom.
					System.Drawing.RectangleF rect = new RectangleF((float)(c.Center.X - c.Radius),
																(float)(-c.Center.Y - c.Radius),
																(float)(2 * c.Radius),
																(float)(2 * c.Radius));
					System.Drawing.Pen pen = new Pen(c.Color, (float)(this.CircleLineWidth * DisplayFactor / ScaleAll));
					pen.DashStyle = c.PenDashStyle;
					pe.Graphics.DrawEllipse(pen, rect);
				}
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawCircle : " + e.Message);
			}
		}

		/// <summary>
		/// Draw line
		/// </summary>
		private void drawLine(PaintEventArgs pe)
		{
			try
			{
				for (int i = 0; i < m_LinesList.Count; ++i)
				{
					Line2D line = (Line2D)m_LinesList[i];
					System.Drawing.Pen pen = new Pen(line.Color, (float)(StraightLineWidth * DisplayFactor / ScaleAll));
					pen.DashStyle = line.PenDashStyle;
					// Both end points have Y negated to match the flipped drawing space.
					PointF s = new PointF((float)line.StartPoint.X, (float)-line.StartPoint.Y);
					PointF e = new PointF((float)line.EndPoint.X, (float)-line.EndPoint.Y);
					pe.Graphics.DrawLine(pen, s, e);
				}
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawLine : " + e.Message);
			}
		}

		/// <summary>
		/// Draw point
		/// </summary>
		private void drawPoint(PaintEventArgs pe)
		{
			try
			{
				// For standalone points the pen is one pixel wide, and sizes ignore DisplayFactor,
				// unlike curve points. Non-circle points are drawn as a plus-shaped cross reaching
				// DrawRadius pixels each way.
				for (int i = 0; i < m_PointsList.Count; ++i)
				{
					Point2D point = (Point2D)m_PointsList[i];
					System.Drawing.Pen pen = null;
					if (point.Selected)
					{
						pen = new Pen(ColorSelectedObject, (float)(1 / ScaleAll));
					}
					else
					{
						pen = new Pen(point.Color, (float)(1 / ScaleAll));
					}
					if (point.DrawMode == PointDrawMode.Circle)
					{
						pe.Graphics.DrawEllipse(pen,
												(float)(point.X - point.DrawRadius * (1 / ScaleAll)),
												(float)(-point.Y - point.DrawRadius * (1 / ScaleAll)),
												(float)(point.DrawRadius * 2 * (1 / ScaleAll)),
												(float)(point.DrawRadius * 2 * (1 / ScaleAll)));
					}
					else
					{
						PointF s = new PointF((float)(point.X - point.DrawRadius * (1 / ScaleAll)), -(float)point.Y);
						PointF e = new PointF((float)(point.X + point.DrawRadius * (1 / ScaleAll)), -(float)point.Y);
						pe.Graphics.DrawLine(pen, s, e);
						s = new PointF((float)point.X, (float)(-point.Y + point.DrawRadius * (1 / ScaleAll)));
						e = new PointF((float)point.X, (float)(-point.Y - point.DrawRadius * (1 / ScaleAll)));
						pe.Graphics.DrawLine(pen, s, e);
					}
				}
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawPoint : " + e.Message);
			}
		}

		/// <summary>
		/// Highlight a point
		/// </summary>
		/// <param name="point">Point</param>
		/// <param name="shape">Shape</param>
		/// <param name="color">Color</param>
		/// <param name="showLabel">Show label?</param>
		/// <param name="label">Label string</param>
		/// <param name="showVector">Show vector?</param>
		private void highlightPoint(PaintEventArgs pe, Point2D point, ShapeTypeEnum shape,
						System.Drawing.Color color, bool showLabel, string label, bool showVector)
		{
			try
			{
				//Highlight with a shape
				System.Drawing.Pen pen = new Pen(color, (float)(1 * DisplayFactor / ScaleAll));
				// All shapes share a radius of SelectedPointRadius pixels times DisplayFactor. The
				// checks are separate ifs, but shape holds only one value, so at most one shape is
				// drawn.
				if (shape == ShapeTypeEnum.Circle)
				{
					double radius = SelectedPointRadius * DisplayFactor / ScaleAll;
					pe.Graphics.DrawEllipse(pen,
											(float)(point.X - radius),
											(float)(-point.Y - radius),
											(float)(2 * radius),
											(float)(2 * radius));
				}
				if (shape == ShapeTypeEnum.Rectangle)
				{
					double radius = SelectedPointRadius * DisplayFactor / ScaleAll;
					pe.Graphics.DrawRectangle(pen,
											  (float)(point.X - radius),
											  (float)(-point.Y - radius),
											  (float)(2 * radius),
											  (float)(2 * radius));
				}
				if (shape == ShapeTypeEnum.Triangle)
				{
					double radius = SelectedPointRadius * DisplayFactor / ScaleAll;
					// Four vertices, the last repeating the first, close the outline. The apex is
					// above the point, and the two base corners lie radius·cos30° to each side and
					// radius·sin30° below. Example: radius 6 gives apex (0, −6) and base corners
					// (±5.2, 3) relative to the point.
					System.Drawing.PointF[] points = new PointF[4];
					points[0] = new PointF((float)(point.X + 0),
										   (float)(-point.Y - radius));
					points[1] = new PointF((float)(point.X - radius * Math.Cos(Math.PI / 6)),
										   (float)(-point.Y + radius * Math.Sin(Math.PI / 6)));
					points[2] = new PointF((float)(point.X + radius * Math.Cos(Math.PI / 6)),
										   (float)(-point.Y + radius * Math.Sin(Math.PI / 6)));
					points[3] = new PointF((float)(point.X + 0),
										   (float)(-point.Y - radius));
					pe.Graphics.DrawLines(pen, points);
				}

				//Label display
				if (showLabel)
				{
					System.Drawing.Font font = new Font("Arial", (float)(6 / ScaleAll));
					System.Drawing.Brush brush = new SolidBrush(color);
					// The label is drawn 15 pixels (times DisplayFactor) above the point.
					double offset = 15 * DisplayFactor / ScaleAll;
					PointF loc = new PointF((float)(point.X + 0),
											(float)(-point.Y - offset));
					pe.Graphics.DrawString(label, font, brush, loc);
				}

				//Show vector?
				if (showVector)
				{
					drawVector(pe, ColorActiveVector, point);
				}
			}
			catch (Exception e)
			{
				throw new System.Exception("HighlightPoint : " + e.Message);
			}
		}

		/// <summary>
		/// Draw points to re-sequence
		/// </summary>
		private void drawResequencePoints(PaintEventArgs pe)
		{
			try
			{
				if (m_CurvesList == null || m_CurvesList.Count == 0)
				{
					return;
				}
				// Markers use the first curve: a triangle "S" on the current start, point 0, then
				// circles "1" and "2" and a triangle "E" for up to three picks, in the order
				// OnMouseUp stored them.
				Curve2D curve = m_CurvesList[0];
				if (curve != null)
				{
					System.Drawing.Pen pen = new Pen(ColorSelectedObject, (float)(1 / ScaleAll));
					System.Collections.Generic.List<Point2D> point = curve.Points;
					//Highlight start point
					highlightPoint(pe, point[0], ShapeTypeEnum.Triangle,
						ColorResequencePoints, true, "S", false);
					//Highlight new start point
					if (ResequencePointIndecies.Count > 0)
					{
						highlightPoint(pe, point[ResequencePointIndecies[0]], ShapeTypeEnum.Circle,
							ColorResequencePoints, true, "1", false);
					}
					//Highlight new sequence point
					if (ResequencePointIndecies.Count > 1)
					{
						highlightPoint(pe, point[ResequencePointIndecies[1]], ShapeTypeEnum.Circle,
							ColorResequencePoints, true, "2", false);
					}
					//Highlight new end point
					if (ResequencePointIndecies.Count > 2)
					{
						highlightPoint(pe, point[ResequencePointIndecies[2]], ShapeTypeEnum.Triangle,
							ColorResequencePoints, true, "E", false);
					}
				}
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawResequencePoints : " + e.Message);
			}
		}

		/// <summary>
		/// Draw indecisive points
		/// </summary>
		private void drawStartPoints(PaintEventArgs pe)
		{
			try
			{
				if (m_CurvesList == null || m_CurvesList.Count == 0)
				{
					return;
				}
				// Point 0 is marked as the current start with "S". A chosen NewStartPointIndex
				// above 0 gets an unlabelled triangle; 0 needs no extra mark because it is already
				// the start.
				Curve2D curve = m_CurvesList[0];
				if (curve != null)
				{
					System.Collections.Generic.List<Point2D> point = curve.Points;
					//Highlight start point
					highlightPoint(pe, point[0], ShapeTypeEnum.Triangle,
						ColorResequencePoints, true, "S", false);
					//Highlight new start point
					if (NewStartPointIndex > 0)
					{
						highlightPoint(pe, point[NewStartPointIndex], ShapeTypeEnum.Triangle,
							ColorResequencePoints, false, string.Empty, false);
					}
				}
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawStartPoints : " + e.Message);
			}
		}

		/// <summary>
		/// Draw zoom window
		/// </summary>
		private void drawZoomWindow(PaintEventArgs pe)
		{
			try
			{
				//Draw zoom window
				PointF zoomStart = new PointF(Math.Min(m_StartMouseLocation.X, m_CurrentZoomMouseLocation.X),
															Math.Min(m_StartMouseLocation.Y, m_CurrentZoomMouseLocation.Y));
				// The corners are ordered with min and max, so dragging in any direction gives a
				// positive size. The top-left corner is converted to world coordinates, and its Y
				// is negated back for drawing because translatePoint returns Y pointing up.
				PointF zoomEnd = new PointF(Math.Max(m_StartMouseLocation.X, m_CurrentZoomMouseLocation.X),
																Math.Max(m_StartMouseLocation.Y, m_CurrentZoomMouseLocation.Y));
				double width = Math.Abs(zoomStart.X - zoomEnd.X);
				double height = Math.Abs(zoomStart.Y - zoomEnd.Y);
				Point2D startPoint = this.translatePoint(zoomStart);
				width = this.translateLength(width);
				height = this.translateLength(height);
				if (ZoomWindowNow)
				{
					pe.Graphics.DrawRectangle(new System.Drawing.Pen(ColorZoomWindowRectangle, (float)(ZoomWindowLineWidth * DisplayFactor / ScaleAll)),
											(float)startPoint.X,
											-(float)startPoint.Y,
											(float)width,
											(float)height);
				}
				else if (this.SelectPointsByWindow || this.UnSelectPointsByWindow)
				{
					pe.Graphics.DrawRectangle(new System.Drawing.Pen(ColorSelectPointsRectangle, (float)(ZoomWindowLineWidth * DisplayFactor / ScaleAll)),
											  (float)startPoint.X,
											  -(float)startPoint.Y,
											  (float)width,
											  (float)height);
				}
			}
			catch (Exception e)
			{
				throw new System.Exception("DrawZoomWindow : " + e.Message);
			}
		}

		/// <summary>
		/// Zoom out
		/// </summary>
		public void zoomOut()
		{
			// The scale steps down by 0.05 only while it is above 0.05.
			MyScalePercentage = MyScalePercentage > 0.05 ? MyScalePercentage - 0.05 : MyScalePercentage;
			this.Invalidate();
		}

		/// <summary>
		/// Zoom in
		/// </summary>
		public void zoomIn()
		{
			// Zoom in has no upper bound; each step adds 0.05 to the fit multiplier.
			this.MyScalePercentage += 0.05;
			this.Invalidate();
		}

		/// <summary>
		/// Zoom fit. Reset.
		/// </summary>
		public void zoomFit()
		{
			// Restores the default view: no pan, and 90% of the fit scale, leaving a margin around
			// the shape.
			MyOffsetX = 0;
			MyOffsetY = 0;
			this.MyScalePercentage = 0.9;
			this.Invalidate();
		}

		/// <summary>
		/// Automated zoom into window
		/// </summary>
		public void automatedZoomWindow()
		{
			// Records the current scale and pan as the base for every animation step, then starts
			// a 100 ms timer. Each tick rebuilds the view from this base, so the steps do not
			// compound.
			this.m_AutoZoomStartScale = this.MyScalePercentage;
			this.m_AutoZoomStartOffsetX = this.MyOffsetX;
			this.m_AutoZoomStartOffsetY = this.MyOffsetY;
			this.m_AutomatedZoomTimer = new System.Windows.Forms.Timer();
			this.m_AutomatedZoomTimer.Interval = 100;
			this.m_AutomatedZoomTimer.Enabled = true;
			this.m_AutomatedZoomTimer.Tick += new EventHandler(this.m_AutomatedZoomTimer_Tick);
			this.m_AutomatedZoomTimer.Start();
		}

		/// <summary>
		/// TotalSteps is the number of animation frames. CurrentStep counts ticks and returns to 0
		/// when the animation ends.
		/// </summary>
		private double TotalSteps = 10;
		private double CurrentStep;
		private double m_AutoZoomStartScale;
		private double m_AutoZoomStartOffsetX;
		private double m_AutoZoomStartOffsetY;

		private void m_AutomatedZoomTimer_Tick(object sender, EventArgs e)
		{
			double zoomX = Math.Min(this.m_StartZoomMouseLocation.X, this.m_EndZoomMouseLocation.X);
			double zoomY = Math.Min(this.m_StartZoomMouseLocation.Y, this.m_EndZoomMouseLocation.Y);
			double zoomWidth = Math.Abs(this.m_StartZoomMouseLocation.X - this.m_EndZoomMouseLocation.X);
			double zoomHeight = Math.Abs(this.m_StartZoomMouseLocation.Y - this.m_EndZoomMouseLocation.Y);
			// The eleventh tick stops the timer, so steps 1 to 10 are shown, about one second in
			// total at 100 ms.
			this.CurrentStep++;
			if (this.CurrentStep > this.TotalSteps)
			{
				this.CurrentStep = 0;
				this.m_AutomatedZoomTimer.Stop();
				this.m_AutomatedZoomTimer.Enabled = false;
				return;
			}
			double scaleX = this.Width / zoomWidth;
			double scaleY = this.Height / zoomHeight;
			double scale = Math.Min(scaleX, scaleY);
			// Step k interpolates from the whole control (corner 0,0, full size) toward the
			// dragged rectangle and reaches it exactly at step 10. Example: Width 400 and a
			// rectangle 100 wide at x 60, at step 5, give w = 400 − 5·300/10 = 250 and x = 5·60/10
			// = 30.
			double w = this.Width - this.CurrentStep * (this.Width - zoomWidth) / this.TotalSteps;
			double h = this.Height - this.CurrentStep * (this.Height - zoomHeight) / TotalSteps;
			double x = this.CurrentStep * zoomX / this.TotalSteps;
			double y = this.CurrentStep * zoomY / this.TotalSteps;
			// The base scale and pan are restored before zoomWindow, because zoomWindow multiplies
			// the scale and adds to the pan.
			this.MyScalePercentage = this.m_AutoZoomStartScale;
			this.MyOffsetX = this.m_AutoZoomStartOffsetX;
			this.MyOffsetY = this.m_AutoZoomStartOffsetY;
			this.zoomWindow(x, y, w, h);
			this.Invalidate();
		}

		/// <summary>
		/// Zoom into window
		/// </summary>
		public void zoomWindow(double zoomX, double zoomY, double zoomWidth, double zoomHeight)
		{
			// A zero-size rectangle, such as a click without a drag, is ignored and also avoids a
			// division by zero below.
			if (zoomWidth == 0 || zoomHeight == 0)
			{
				return;
			}
			// Multiplies the zoom by the factor that makes the rectangle fill the control in its
			// tighter direction, keeping the aspect ratio.
			double scaleX = this.Width / zoomWidth;
			double scaleY = this.Height / zoomHeight;
			double scale = Math.Min(scaleX, scaleY);
			this.MyScalePercentage *= scale;

			// oldCenter is where the rectangle's top-left corner would sit if the rectangle were
			// centred. The distance from there, enlarged by the zoom factor, is added to the pan.
			// Example: control 400×300 and rectangle (50, 50, 100, 75) give factor 4, centred
			// corner (150, 112.5), shift (−100, −62.5), and (−400, −250) after scaling.
			double oldCenterX = this.Width / 2 - zoomWidth / 2;
			double oldCenterY = this.Height / 2 - zoomHeight / 2;

			double offsetX = zoomX - oldCenterX;
			double offsetY = zoomY - oldCenterY;

			offsetX *= scale;
			offsetY *= scale;

			// translateLength already uses the multiplied MyScalePercentage, so the world shift
			// equals the original pixel shift at the old scale.
			double x = this.translateLength(offsetX);
			double y = this.translateLength(offsetY);
			this.MyOffsetX += x;
			this.MyOffsetY += y;
			this.Invalidate();
		}

		/// <summary>
		/// Setup color
		/// </summary>
		public void setupViewerColor(System.Drawing.Color selectedColor,
								   System.Drawing.Color unselectedColor,
								   System.Drawing.Color activeColor,
								   System.Drawing.Color inactivaColor,
								   System.Drawing.Color backColor)
		{
			// Only stores the colours and background; hover and drawCurve apply the active and
			// inactive colours on later events and paints.
			this.BackColor = backColor;
			this.ColorSelectedObject = selectedColor;
			this.ColorUnselectedObject = unselectedColor;
			this.ColorActiveCurve = activeColor;
			this.ColorInactiveCurve = inactivaColor;
		}

		/// <summary>
		/// Lock pointer
		/// </summary>
		public void Lock()
		{
			// The control's window rectangle is shrunk by the border width (2 pixels for Fixed3D,
			// 1 for FixedSingle, 0 otherwise). It is then passed to ClipCursor, which holds the
			// pointer inside the control while a zoom window is dragged.
			RECT r = new RECT();
			int windowBorders = 1;

			//get the borders
			if (this.BorderStyle == BorderStyle.Fixed3D)
			{
				windowBorders = 2;
			}
			else if (this.BorderStyle == BorderStyle.FixedSingle)
			{
				windowBorders = 1;
			}
			else
			{
				windowBorders = 0;
			}

			//Get window coordinates
			NativeMethods.GetWindowRect(this.Handle.ToInt32(), ref r);

			//Offset by the window border
			r.left += windowBorders;
			r.top += windowBorders;
			r.right -= windowBorders;
			r.bottom -= windowBorders;

			//Restrict the pointer
			NativeMethods.ClipCursor(ref r);
		}

		/// <summary>
		/// Unlock pointer
		/// </summary>
		public void UnLock()
		{
			// Releases the confinement by clipping to the bounds of the whole virtual screen.
			RECT r = new RECT();
			// OnMouseUp calls this after zoom windows and also after select and unselect windows,
			// so it must be harmless when nothing was locked.
			r.top = System.Windows.Forms.SystemInformation.VirtualScreen.Top;
			r.left = System.Windows.Forms.SystemInformation.VirtualScreen.Left;
			r.bottom = System.Windows.Forms.SystemInformation.VirtualScreen.Bottom;
			r.right = System.Windows.Forms.SystemInformation.VirtualScreen.Right;
			NativeMethods.ClipCursor(ref r);
		}

		/// <summary>
		/// Enable fresh window
		/// </summary>
		public void enableFreshWindow()
		{
			AllowFreshWindow = true;
		}

		/// <summary>
		/// Disnable fresh window
		/// </summary>
		public void disableFreshWindow()
		{
			AllowFreshWindow = false;
		}
	}
}
