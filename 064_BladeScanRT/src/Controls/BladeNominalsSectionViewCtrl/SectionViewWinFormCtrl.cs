/*
 * Shows one BladeSection in the embedded SectionViewBox and edits its points from a context menu
 * and from the two small OK/Close buttons. drawSection rebuilds every curve from the section, and
 * each edit follows one pattern: change the points, clear their IsMarked flags, notify "Points",
 * then redraw. Because the nose and tail indices are 1-based positions, any edit that reorders or
 * removes points first clones those points and then locates them again afterwards. Set-start-point
 * and resequence are modal: a menu click switches the view's OperationMode and shows the buttons,
 * view events enable OK, and btnOperationOK_Click applies the change.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using CytaVik.CustomCommands.Blade;

namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl
{
    public partial class SectionViewWinFormCtrl : UserControl
    {
        private BladeSection section = null;
        /// <summary>
        /// Setting this detaches the handler from the old section before replacing it, so the old
        /// section can no longer trigger redraws here. Assigning null clears the view.
        /// </summary>
        public BladeSection Section
        {
            get
            {
                return section;
            }
            set
            {
                if (section != null)
                    section.SectionPropertyChanged -= this.sectionPropertyChanged;
                section = value;
                drawSection(section);
                if (section != null)
                    section.SectionPropertyChanged += this.sectionPropertyChanged;
            }
        }
        public SectionViewWinFormCtrl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Redraws only when a nose or tail index or end type changes. "Points" notifications
        /// raised by the edits below do not match these names, which is why each edit calls
        /// drawSection itself.
        /// </summary>
        private void sectionPropertyChanged(object sender, BladeSection.SectionPropertyChangedEventArgs e)
        {
            if (e.PropertyName == "TailPointIndex1" || e.PropertyName == "TailPointIndex2" ||
                e.PropertyName == "NosePointIndex1" || e.PropertyName == "NosePointIndex2" ||
                e.PropertyName == "NoseEndType" || e.PropertyName == "TailEndType")
            {
                drawSection(section);
            }
        }
        /// <summary>
        /// Counts the marked points, then fills SelectedIndices in ascending 0-based order. For
        /// example, marks on points 2 and 5 give [2, 5]. removeSelectedPoints depends on this
        /// ascending order. Because the array is rebuilt from IsMarked, clearing the marks and
        /// redrawing also clears the view's selection.
        /// </summary>
        private void updateSelectedIndices(BladeSection section)
        {
            int selectedCount = 0;
            foreach (BladeSectionPoint point in section.Points)
            {
                if (point.IsMarked)
                    selectedCount++;
            }

            MySectionViewBox.SelectedIndices = new int[selectedCount];
            int j = 0;
            for (int i = 0; i < section.Points.Count; i++)
            {
                if (section.Points[i].IsMarked)
                {
                    MySectionViewBox.SelectedIndices[j] = i;
                    j++;
                }
            }
        }
        public void drawSection(BladeSection section)
        {
            // Clearing comes first, so a null section leaves an empty view.
            MySectionViewBox.clearAll();
            if (section == null) return;

            updateSelectedIndices(section);
            BladeSectionPoints points = section.Points;
            MySectionViewBox.NoseEndType = (int)section.NoseEndType;
            MySectionViewBox.NosePointIndex1 = section.NosePointIndex1;
            MySectionViewBox.NosePointIndex2 = section.NosePointIndex2;
            MySectionViewBox.TailEndType = (int)section.TailEndType;
            MySectionViewBox.TailPointIndex1 = section.TailPointIndex1;
            MySectionViewBox.TailPointIndex2 = section.TailPointIndex2;
            // Three curves are built. The first holds the points themselves. The other two offset
            // each point along its (I, J) vector by MTol and by PTol. For example, X=10, I=0.6 and
            // MTol=-0.1 give a control X of 9.94.
            var curve = (new Curve2D("curve", Color.Red) { UsePointColor = true });
            var nomCurve = (new Curve2D("tolerance", Color.Yellow) { UsePointColor = true });
            var controlCurve = (new Curve2D("tolerance", Color.Blue) { UsePointColor = true });
            for (int i = 0; i < points.Count; i++)
            {
                BladeSectionPoint point1 = points[i];
                Color pointColor = getSectionPointColor(section, i);
                // Nose and tail points (any colour other than red) are drawn with
                // SelectedPointRadius and all others with PointRadius. Only the points on this
                // main curve carry the Selected state.
                var point = (new Point2D("pt", pointColor, point1.X, point1.Y)
                {
                    DrawMode = PointDrawMode.Circle,
                    DrawRadius = (pointColor != Color.Red) ? MySectionViewBox.SelectedPointRadius : MySectionViewBox.PointRadius,
                    Tag = point1,
                    Selected = point1.IsMarked
                });
                curve.add(point);

                var controlPoint = (new Point2D("mtol", pointColor, point1.X + point1.I * point1.MTol, point1.Y + point1.J * point1.MTol)
                {
                    DrawMode = PointDrawMode.Circle,
                    DrawRadius = (pointColor != Color.Red) ? MySectionViewBox.SelectedPointRadius : MySectionViewBox.PointRadius,
                    Tag = point1
                });
                controlCurve.add(controlPoint);


                Point2D nomPoint = new Point2D("ptol", pointColor, point1.X + point1.I * point1.PTol, point1.Y + point1.J * point1.PTol)
                {
                    DrawMode = PointDrawMode.Circle,
                    DrawRadius = (pointColor != Color.Red) ? MySectionViewBox.SelectedPointRadius : MySectionViewBox.PointRadius,
                    Tag = point1
                };
                nomCurve.add(nomPoint);
            }
            MySectionViewBox.add(curve);
            MySectionViewBox.add(controlCurve);
            MySectionViewBox.add(nomCurve);
            MySectionViewBox.Invalidate();
        }

        /// <summary>
        /// Toggles the view flag and keeps the menu check mark in step with it. showPathline works
        /// the same way.
        /// </summary>
        public void showVector()
        {
            MySectionViewBox.ShowVector = !MySectionViewBox.ShowVector;
            showVectorToolStripMenuItem.Checked = MySectionViewBox.ShowVector;
        }
        public void showPathline()
        {
            MySectionViewBox.ShowPathLine = !MySectionViewBox.ShowPathLine;
            showPathlineToolStripMenuItem.Checked = MySectionViewBox.ShowPathLine;
        }
        public void showToleranceCurve()
        {
            MySectionViewBox.ShowToleranceCurve = !MySectionViewBox.ShowToleranceCurve;
        }
        public void flipAllVectors()
        {
            flipVectorsForAllPoints();
            drawSection(section);
        }
        /// <summary>
        /// Acts only when window selection is on and a selection exists. The redraw then empties
        /// the selection, because the helper has unmarked the points.
        /// </summary>
        public void flipVectors()
        {
            if (MySectionViewBox.EnabledSelectPointsByWindow && MySectionViewBox.SelectedIndices != null)
            {
                flipVectorsForSelectedPoints(MySectionViewBox.SelectedIndices);
                drawSection(section);
            }
        }
        /// <summary>
        /// Applies the same MTol and PTol to every selected point and unmarks them. The redraw
        /// moves the two tolerance curves to match.
        /// </summary>
        public void setTolerances(double mTol, double pTol)
        {
            if (MySectionViewBox.EnabledSelectPointsByWindow && MySectionViewBox.SelectedIndices != null)
            {
                setTolerancesForSelectedPoints(MySectionViewBox.SelectedIndices, mTol, pTol);
                drawSection(section);
            }
        }
        public void reverseDirection()
        {
            reversePoints();
            drawSection(section);
        }
        /// <summary>
        /// Nose and tail indices are 1-based, hence the "- 1". A Half end type uses only its first
        /// index. Tail is checked after nose, so green wins when both name the same point. For
        /// example, NosePointIndex1=1 makes point 0 blue.
        /// </summary>
        private Color getSectionPointColor(BladeSection section, int index)
        {
            Color pointColor = Color.Red;
            if (section.NoseEndType == SectionTypeEnum.Half)
            {
                if (index == section.NosePointIndex1 - 1)
                    pointColor = Color.Blue;
            }
            else
            {
                if (index == section.NosePointIndex1 - 1 || index == section.NosePointIndex2 - 1)
                    pointColor = Color.Blue;
            }
            if (section.TailEndType == SectionTypeEnum.Half)
            {
                if (index == section.TailPointIndex1 - 1)
                    pointColor = Color.Green;
            }
            else
            {
                if (index == section.TailPointIndex1 - 1 || index == section.TailPointIndex2 - 1)
                    pointColor = Color.Green;
            }

            return pointColor;
        }
        private void showVectorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            showVector();
        }

        private void showPathlineToolStripMenuItem_Click(object sender, EventArgs e)
        {
            showPathline();
        }
        /// <summary>
        /// Cancels the menu while a zoom window, a window (un)selection or an active point is in
        /// progress. The item states are still refreshed in that case.
        /// </summary>
        private void contextMenuStrip_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (MySectionViewBox.ZoomWindowNow ||
                MySectionViewBox.SelectPointsByWindow ||
                MySectionViewBox.UnSelectPointsByWindow ||
                MySectionViewBox.ActivePoint != null)
            {
                e.Cancel = true;
            }

            showPathlineToolStripMenuItem.Enabled = true;
            showVectorToolStripMenuItem.Enabled = true;

            flipAllVectorsToolStripMenuItem.Enabled = true;

            reverseDirectionToolStripMenuItem.Enabled = true;

            setStartPointToolStripMenuItem.Enabled = true;
            resequencePointsToolStripMenuItem.Enabled = true;

            // Removing and flipping are possible only when at least one point is selected.
            if (MySectionViewBox.SelectedIndices != null && MySectionViewBox.SelectedIndices.Length != 0)
            {
                removePointsToolStripMenuItem.Enabled = true;
                flipVectorsToolStripMenuItem.Enabled = true;
            }
            else
            {
                removePointsToolStripMenuItem.Enabled = false;
                flipVectorsToolStripMenuItem.Enabled = false;
            }

            showVectorToolStripMenuItem.Checked = MySectionViewBox.ShowVector;
            showPathlineToolStripMenuItem.Checked = MySectionViewBox.ShowPathLine;
        }

        private void flipAllVectorsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            flipAllVectors();
        }
        /// <summary>
        /// Flips every vector through the section, then unmarks all points so that the following
        /// redraw starts with no selection.
        /// </summary>
        private void flipVectorsForAllPoints()
        {
            if (section == null) return;

            section.FlipVector();
            for (int i = 0; i < section.PointCount; i++)
            {
                section.Points[i].IsMarked = false;
            }
            section.NotifyPropertyChanged("Points", section.Points, null);
        }
        private void flipVectorsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            flipVectors();
        }
        /// <summary>
        /// The indices are 0-based positions into Points and must be in range. Each point is
        /// flipped and unmarked individually.
        /// </summary>
        private void flipVectorsForSelectedPoints(int[] selectedIndices)
        {
            if (section == null) return;

            foreach (var index in selectedIndices)
            {
                section.Points[index].FlipVector();
                section.Points[index].IsMarked = false;
            }
            section.NotifyPropertyChanged("Points", section.Points, null);
        }
        private void setTolerancesForSelectedPoints(int[] selectedIndices, double mTol, double pTol)
        {
            if (section == null) return;

            foreach (var index in selectedIndices)
            {
                section.Points[index].MTol = mTol;
                section.Points[index].PTol = pTol;
                section.Points[index].IsMarked = false;
            }
            section.NotifyPropertyChanged("Points", section.Points, null);
        }
        private void reverseDirectionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            reverseDirection();
        }
        /// <summary>
        /// Returns early if there is no section or window selection is disabled. The nose and tail
        /// points are cloned before reversing because their indices name positions that the reverse
        /// changes. After the reverse, the Set*Index calls locate the clones again. The second
        /// points are skipped for Half end types, which use only one point.
        /// </summary>
        private void reversePoints()
        {
            if (section == null || !MySectionViewBox.EnabledSelectPointsByWindow) return;

            // NosePointIndex1 and TailPointIndex1 must lie between 1 and the point count, or this
            // indexing throws.
            BladeSectionPoint nosePoint1 = (BladeSectionPoint)(section.Points[(section.NosePointIndex1 - 1)].Clone());
            BladeSectionPoint nosePoint2 = null;
            if (section.NoseEndType != SectionTypeEnum.Half)
            {
                nosePoint2 = (BladeSectionPoint)(section.Points[(section.NosePointIndex2 - 1)].Clone());
            }

            BladeSectionPoint tailPoint1 = (BladeSectionPoint)(section.Points[(section.TailPointIndex1 - 1)].Clone());
            BladeSectionPoint tailPoint2 = null;
            if (section.TailEndType != SectionTypeEnum.Half)
            {
                tailPoint2 = (BladeSectionPoint)(section.Points[(section.TailPointIndex2 - 1)].Clone());
            }

            section.Points.Reverse();

            section.SetNosePoint1Index(nosePoint1);
            section.SetTailPoint1Index(tailPoint1);

            if (section.NoseEndType != SectionTypeEnum.Half)
            {
                section.SetNosePoint2Index(nosePoint2);
            }
            if (section.TailEndType != SectionTypeEnum.Half)
            {
                section.SetTailPoint2Index(tailPoint2);
            }

            for (int i = 0; i < section.PointCount; i++)
            {
                section.Points[i].IsMarked = false;
            }
            section.NotifyPropertyChanged("Points", section.Points, null);


        }
        private void removePointsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            removePoints();
        }
        /// <summary>
        /// Nose and tail points are captured before removal because deleting earlier points shifts
        /// their positions. They are then relocated, and both "Points" and "PointCount" are
        /// announced before the redraw.
        /// </summary>
        public void removePoints()
        {
            if (MySectionViewBox.EnabledSelectPointsByWindow && MySectionViewBox.SelectedIndices != null)
            {
                BladeSectionPoint nosePoint1 = (BladeSectionPoint)(section.Points[(section.NosePointIndex1 - 1)].Clone());
                BladeSectionPoint nosePoint2 = null;
                if (section.NoseEndType != SectionTypeEnum.Half)
                {
                    nosePoint2 = (BladeSectionPoint)(section.Points[(section.NosePointIndex2 - 1)].Clone());
                }

                BladeSectionPoint tailPoint1 = (BladeSectionPoint)(section.Points[(section.TailPointIndex1 - 1)].Clone());
                BladeSectionPoint tailPoint2 = null;
                if (section.TailEndType != SectionTypeEnum.Half)
                {
                    tailPoint2 = (BladeSectionPoint)(section.Points[(section.TailPointIndex2 - 1)].Clone());
                }


                removeSelectedPoints(MySectionViewBox.SelectedIndices);

                section.SetNosePoint1Index(nosePoint1);
                section.SetTailPoint1Index(tailPoint1);

                if (section.NoseEndType != SectionTypeEnum.Half)
                {
                    section.SetNosePoint2Index(nosePoint2);
                }
                if (section.TailEndType != SectionTypeEnum.Half)
                {
                    section.SetTailPoint2Index(tailPoint2);
                }
                section.NotifyPropertyChanged("Points", section.Points, null);
                section.NotifyPropertyChanged("PointCount", null, null);
                drawSection(section);
            }
        }
        /// <summary>
        /// Walks the selection from last to first. Removing higher positions first leaves the lower
        /// positions still to be visited unchanged, and it keeps them comparable with the nose and
        /// tail indices, which are not updated during the loop. A selected nose or tail point is
        /// kept. For example, with selection [1, 4] and NosePointIndex1=5, entry 4 (1-based 5) is
        /// skipped and point 1 is removed.
        /// </summary>
        private void removeSelectedPoints(int[] selectedIndices)
        {
            if (section == null) return;

            for (int i = selectedIndices.Length - 1; i >= 0; i--)
            {
                int pointIndex = selectedIndices[i] + 1;
                if (pointIndex != section.NosePointIndex1 && pointIndex != section.TailPointIndex1)
                {
                    if ((section.NoseEndType == SectionTypeEnum.Half) ||
                        (section.NoseEndType != SectionTypeEnum.Half && pointIndex != section.NosePointIndex2))
                    {
                        if ((section.TailEndType == SectionTypeEnum.Half) ||
                            (section.TailEndType != SectionTypeEnum.Half && pointIndex != section.TailPointIndex2))
                        {
                            section.Points.RemoveAt(selectedIndices[i]);
                        }
                    }
                }

            }
        }

        /// <summary>
        /// Ends any running operation first, then enters set-start-point mode. The OK button is
        /// shown but stays disabled until the view reports a choice.
        /// </summary>
        private void setStartPointToolStripMenuItem_Click(object sender, EventArgs e)
        {
            quitCurrentOperation();
            MySectionViewBox.OperationMode = OperationModeEnum.SetStartPoint;
            MySectionViewBox.Invalidate();
            initOperationbuttonsStatus();
        }
        /// <summary>
        /// Enters resequence mode in the same way. OK waits until exactly three points are chosen.
        /// </summary>
        private void resequencePointsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            quitCurrentOperation();
            MySectionViewBox.OperationMode = OperationModeEnum.ResequencePoints;
            MySectionViewBox.Invalidate();
            initOperationbuttonsStatus();
        }
        /// <summary>
        /// Returns the view to Normal mode and hides both buttons. It is used both before starting
        /// a new operation and by Close.
        /// </summary>
        private void quitCurrentOperation()
        {
            MySectionViewBox.OperationMode = OperationModeEnum.Normal;
            MySectionViewBox.Invalidate();
            btnOperationOK.Visible = false;
            btnOperationClose.Visible = false;
            btnOperationOK.Enabled = false;
        }
        private void initOperationbuttonsStatus()
        {
            btnOperationOK.Visible = true;
            btnOperationClose.Visible = true;
            btnOperationOK.Enabled = false;
        }
        private void MySectionViewBox_StartPointSelectionChanged(object sender, SectionViewBox.StartPointSelectionChangedEventArgs e)
        {
            // An index of 0 means no start point has been chosen. This matches the
            // NewStartPointIndex <= 0 guard in btnOperationOK_Click.
            btnOperationOK.Enabled = !(e.SelectedIndex == 0);
        }

        private void MySectionViewBox_ResequenceControlPointsSelectionChanged(object sender, SectionViewBox.ResequenceControlPointsSelectionChangedEventArgs e)
        {
            // Resequencing needs exactly three chosen points, the same count checked again when OK
            // is clicked.
            btnOperationOK.Enabled = (e.SelectedIndices.Length == 3);
        }
        /// <summary>
        /// Delegates to the section's own UpdateNoseTailPointIndex. The caller passes the section
        /// field by reference.
        /// </summary>
        public void updateNoseTailPointIndex(ref BladeSection section)
        {
            section.UpdateNoseTailPointIndex();
        }
        /// <summary>
        /// Applies the operation selected by the current mode. Both modes stay active after
        /// success: the selection is cleared and OK is disabled, so the user can apply the
        /// operation again or press Close.
        /// </summary>
        private void btnOperationOK_Click(object sender, EventArgs e)
        {
            switch (MySectionViewBox.OperationMode)
            {
                case OperationModeEnum.ResequencePoints:
                    // Does nothing unless three indices are chosen and a section is loaded.
                    if ((MySectionViewBox.ResequencePointIndecies.Count != 3) || section == null) break;

                    // All four nose and tail points are cloned here regardless of end type, unlike
                    // reversePoints. They are searched for again after the reorder.
                    BladeSectionPoint nosePoint1 = (section.NosePoint1.Clone() as BladeSectionPoint);
                    BladeSectionPoint nosePoint2 = (section.NosePoint2.Clone() as BladeSectionPoint);
                    BladeSectionPoint tailPoint1 = (section.TailPoint1.Clone() as BladeSectionPoint);
                    BladeSectionPoint tailPoint2 = (section.TailPoint2.Clone() as BladeSectionPoint);

                    // If ResequencePoints returns false, the method stops and the chosen indices
                    // stay in place.
                    if (!section.Points.ResequencePoints(MySectionViewBox.ResequencePointIndecies[0], MySectionViewBox.ResequencePointIndecies[1], MySectionViewBox.ResequencePointIndecies[2])) break;

                    MySectionViewBox.ResequencePointIndecies.Clear();
                    btnOperationOK.Enabled = false;

                    // SearchPoint returns a 0-based position, and the +1 converts it to the
                    // 1-based index convention.
                    section.NosePointIndex1 = section.Points.SearchPoint(nosePoint1) + 1;
                    section.NosePointIndex2 = section.Points.SearchPoint(nosePoint2) + 1;
                    section.TailPointIndex1 = section.Points.SearchPoint(tailPoint1) + 1;
                    section.TailPointIndex2 = section.Points.SearchPoint(tailPoint2) + 1;

                    // Vector directions are unified after the reorder, before the nose and tail
                    // indices are refreshed and the section is redrawn.
                    section.UnifyVectorsDirection();

                    updateNoseTailPointIndex(ref section);
                    drawSection(section);
                    break;
                case OperationModeEnum.SetStartPoint:
                    // A start index of 0 or less means none was chosen, so nothing happens.
                    if (MySectionViewBox.NewStartPointIndex <= 0) break;

                    if (section != null)
                    {
                        // These variables were declared in the resequence case and are reused
                        // here, because all cases of a switch share one scope.
                        nosePoint1 = (section.NosePoint1.Clone() as BladeSectionPoint);
                        nosePoint2 = (section.NosePoint2.Clone() as BladeSectionPoint);
                        tailPoint1 = (section.TailPoint1.Clone() as BladeSectionPoint);
                        tailPoint2 = (section.TailPoint2.Clone() as BladeSectionPoint);
                        // The nose and tail points are relocated after the new start point because
                        // SetStartPoint reorders the points.
                        section.Points.SetStartPoint(MySectionViewBox.NewStartPointIndex);

                        MySectionViewBox.NewStartPointIndex = 0;
                        btnOperationOK.Enabled = false;

                        section.NosePointIndex1 = section.Points.SearchPoint(nosePoint1) + 1;
                        section.NosePointIndex2 = section.Points.SearchPoint(nosePoint2) + 1;
                        section.TailPointIndex1 = section.Points.SearchPoint(tailPoint1) + 1;
                        section.TailPointIndex2 = section.Points.SearchPoint(tailPoint2) + 1;
                    }
                    updateNoseTailPointIndex(ref section);
                    drawSection(section);
                    break;
                case OperationModeEnum.Normal:
                    break;
                default:
                    // Any mode other than the two operations and Normal is rejected.
                    throw new ArgumentOutOfRangeException();
            }
        }
        /// <summary>
        /// Abandons the operation without applying it.
        /// </summary>
        private void btnOperationClose_Click(object sender, EventArgs e)
        {
            quitCurrentOperation();
        }


    }
}
