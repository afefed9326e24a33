/*
 * Holds the code-behind for a WPF dialog that edits a roughness scan command. The dialog fills its
 * boundary points from CAD picks, manual probe hits and grid edits, then writes the accepted
 * values back to the owning command. The view model passed to the constructor is the DataContext,
 * and every handler casts it back; its OwnerCommand links to the part program, alignment and CAD
 * drawing. Picks and hits turn the incoming point into part coordinates, overwrite the grid's
 * selected boundary row, let the view model recompute the other points, redraw, and move the
 * selection on. Closing only hides the form, so the same instance is reloaded from the command
 * each time it becomes visible.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using RoughnessScan.Models;
using RoughnessScan.Properties;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.MultiColumnComboBox;
using CytaVik.Toolkit.Cad;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.MathTools;
using MessageBox = System.Windows.MessageBox;

namespace RoughnessScan.Views.MainView
{
    public partial class MainView : WPFToolkitForm
    {
        public MainView(MainViewModel viewModal)
        {
            // The view model must be the DataContext before the XAML is built so bindings find it;
            // every handler below casts DataContext to MainViewModel and would throw if another
            // type were set.
            DataContext = viewModal;

            // !!! ATTENTION !!! the sequence of these two commands must be exactly as follows, otherwise errors occur in the PC-DMIS dialog box
            viewModal.MainWindow = this;
            InitializeComponent();

            // select probe if Cad Element (only Sensor tech) is selected in PC-DMIS view and this dialog is opend
            CADSelected += OnCadSelected;
            
            // if multiple cad Items are selected in PC-DMIS view and this dialog is opend, only the middle Cad element is activly seleceted en used
            CADSelectedList += OnCadSelectedList;

            // manual hit with probe
            ManualHit += OnManualHit;
            
            // select cad item by clicking the left mouse button
            SingleClickSelection += OnSingleClicked;
            
            // no snap to grid
            SnapToGrid = SnapToGridType.NoSnap;
        }

        /// <summary>
        /// Runs after the form has loaded, so the combo box built by InitializeComponent exists
        /// before its column headers are rewritten.
        /// </summary>
        private void Form_Loaded(object sender, RoutedEventArgs e)
        {
            initializeMultiColumnComboBox();
        }

        private void Form_Closing(object sender, CancelEventArgs e)
        {
            // Cancelling the close keeps the window instance alive so it can be shown again; Hide
            // takes the place of closing, with FormAccepted false marking the dialog as dismissed.
            e.Cancel = true;
            var viewModel = (MainViewModel)DataContext;

            // In edit mode the command redraws its own graphics after the dialog drew its boundary
            // objects.
            if (viewModel.IsEdit)
                viewModel.OwnerCommand.Draw();

            FormAccepted = false;
            Hide();
        }

        private void Form_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            var viewModel = (MainViewModel)DataContext;
            
            // Reloads only when the form becomes visible, because the same instance is reused.
            // Alignments are fetched first, then edit mode is checked, then values are read from
            // the command, so the read sees the current alignment and mode.
            if (Visibility == Visibility.Visible)
            {
                viewModel.OwnerCommand.getAlignmentsFromPartProgram();
                viewModel.CheckInEditMode();
                viewModel.readFromCommand();
                
                // Clears whatever was drawn before so that only the freshly read boundary objects
                // are shown.
                var drawManager = new DrawManager(viewModel.OwnerCommand);
                drawManager.clearDraw();
                viewModel.drawBoundaryObjects();
                
                // get all available roughness scan commands in current part program
                viewModel.ExistingCommmandsId.Clear();
                viewModel.ExistingCommmandsId.AddRange(viewModel.OwnerCommand.CommandManager.PartProgramManager.GetAllCommandsID(viewModel.OwnerCommand.ID));
            }
        }

        private void OK_Click(object sender, RoutedEventArgs e)
        {
            // Any exception in the steps below, including a start point index outside
            // BoundaryPoints, ends in the message box and leaves the form open and FormAccepted
            // unchanged.
            try
            {
                var viewModel = (MainViewModel)DataContext;
                var startPoint = viewModel.BoundaryPoints[viewModel.StartPointIndex].getVector();
                var scanLineVector = viewModel.ScanLineVector.getVector();
                // The tip-angle search gets 1 for a plane surface and 2 for any other surface
                // type, such as a small hole.
                int axisOrDimension = viewModel.SurfaceType == SurfaceTypeEnum.Plane ? 1 : 2;

                // The tip-angle check runs before saveToCommand, so if no angle fits, the command
                // is left untouched and the dialog stays open.
                if (viewModel.ExecutionControl.AutoWrist && !viewModel.OwnerCommand.findSuitableTipAngle(axisOrDimension, startPoint, scanLineVector))
                {
                    MessageBox.Show(Properties.Resources.NoTipAngleFit,
                                    Properties.Resources.RoughnessScanCommandDescription,
                                    MessageBoxButton.OK,
                                    MessageBoxImage.Exclamation);
                    return;
                }

                // The clearance-plane flag is read before saving so the old and new values can be
                // compared afterwards.
                var useClearancePlane = viewModel.OwnerCommand.UseClearancePlane;

                viewModel.saveToCommand();

                if (viewModel.OwnerCommand.UseClearancePlane)
                {
                    // A clearance move is inserted for a new command, or in edit mode only when
                    // the flag has just been switched on. For example, editing a command that
                    // already used the clearance plane inserts nothing, so no second move is
                    // added.
                    if (!viewModel.OwnerCommand.isInEditMode() || !useClearancePlane)
                        viewModel.OwnerCommand.insertClearancePlaneMoveCommand();
                }

                // Only BMT mode inserts the auto wrist step, and it does so after the save and
                // clearance handling.
                if (viewModel.ProbeMode == UserInterfaceModeEnum.BMT) viewModel.OwnerCommand.insertAutoWrist();

                viewModel.OwnerCommand.Draw();
                FormAccepted = true;
                Hide();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Properties.Resources.RoughnessScanCommandDescription, MessageBoxButton.OK, MessageBoxImage.Asterisk);
            }
        }

        private void Close_Click(object sender, RoutedEventArgs e)
        {
            // Mirrors the window-close path: redraw in edit mode, mark as not accepted, and hide
            // rather than close.
            var viewModel = (MainViewModel)DataContext;

            if (viewModel.IsEdit) viewModel.OwnerCommand.Draw();

            FormAccepted = false;
            Hide();
        }

        // called if user selects a cad item in PC-DMIS view using cancel cmd
        // called if user selects a cad item in dialog using left selection
        private SingleClickSelectionType OnSingleClicked(Point3 point, Point3 vector, ICADObject cadObjects)
        {
            var viewModel = (MainViewModel)DataContext;

            // snap only start point to cad items
            if (viewModel.BoundaryPointSelectedIndex != 0)
                return SingleClickSelectionType.NoneSelectionType;

            // The returned type tells the CAD view how to snap a click. Only the first boundary
            // row of a small-hole scan asks for a hole-center snap; every other case gets no
            // snapping.
            return viewModel.SurfaceType == SurfaceTypeEnum.SmallHole ? SingleClickSelectionType.SmallHoleCenter : SingleClickSelectionType.NoneSelectionType;
        }

        private void handleManualHitForBMTSensor(MainViewModel viewModel, Point3 point)
        {
            // In BMT mode a manual hit always targets the support point row, whatever row was
            // selected before.
            DataGridBoundaryItems.SelectedIndex = viewModel.SupportPointIndex;

            // convert MCS to PCS
            var boundaryTransform = new RoughnessTransform(viewModel.OwnerCommand.CurrentAlignment);

            var cleanPoint = new VectorPoint(
                boundaryTransform.transformPoint(TransformModeEnum.MachineToPart, (Point3)point.Clone()),
                (Point3)viewModel.sensorTipInfo.TipNormalVector.Clone(),
                BoundaryItemTypeEnum.None,
                PointTypeEnum.SurfacePoint,
                true);

            // When the grid is not in Cartesian mode, the point is converted to polar form so the
            // written values match what the grid shows.
            if (!viewModel.UseCartCoordinates) cleanPoint.convertToPolar();

            // Copying field by field updates the existing row object in place instead of replacing
            // it in the grid.
            var boundaryItem = (VectorPoint)DataGridBoundaryItems.SelectedItem;
            boundaryItem.X = cleanPoint.X;
            boundaryItem.Y = cleanPoint.Y;
            boundaryItem.Z = cleanPoint.Z;
            boundaryItem.I = cleanPoint.I;
            boundaryItem.J = cleanPoint.J;
            boundaryItem.K = cleanPoint.K;

            // The view model recomputes the other plane points from the manual hit, and the
            // support point stays selected afterwards.
            viewModel.manualHitBoundaryItemsOnPlane();
            viewModel.drawBoundaryObjects();
            viewModel.OwnerCommand.unselectAllCadElements();
            viewModel.BoundaryPointSelectedIndex = viewModel.SupportPointIndex;
        }

        private void handleManualHitForCWSSensor(MainViewModel viewModel, Point3 point)
        {
            // CWS hits go into whatever row is selected, falling back to the support point. If the
            // grid still has no selection, the hit is ignored.
            if (DataGridBoundaryItems.SelectedItem == null) DataGridBoundaryItems.SelectedIndex = viewModel.SupportPointIndex;

            if (DataGridBoundaryItems.SelectedItem == null) return;

            // convert MCS to PCS
            var boundaryTransform = new RoughnessTransform(viewModel.OwnerCommand.CurrentAlignment);

            var cleanPoint = new VectorPoint(
                boundaryTransform.transformPoint(TransformModeEnum.MachineToPart, (Point3)point.Clone()),
                (Point3)viewModel.sensorTipInfo.TipNormalVector.Clone(),
                BoundaryItemTypeEnum.None,
                PointTypeEnum.SurfacePoint,
                true);

            if (!viewModel.UseCartCoordinates) cleanPoint.convertToPolar();

            var boundaryItem = (VectorPoint)DataGridBoundaryItems.SelectedItem;
            boundaryItem.X = cleanPoint.X;
            boundaryItem.Y = cleanPoint.Y;
            boundaryItem.Z = cleanPoint.Z;
            boundaryItem.I = cleanPoint.I;
            boundaryItem.J = cleanPoint.J;
            boundaryItem.K = cleanPoint.K;

            // Other plane points are recomputed from the edited row, with snapping as currently
            // set in the view model.
            viewModel.updateBoundaryItemsOnPlane(boundaryItem.getType(), null, viewModel.SnapOn);
            viewModel.drawBoundaryObjects();
            viewModel.OwnerCommand.unselectAllCadElements();

            // After a support, direction or start point is set, selection moves to the direction
            // point; any other row type returns selection to row 0.
            switch (boundaryItem.getType())
            {
                case BoundaryItemTypeEnum.SupportPoint:
                    viewModel.BoundaryPointSelectedIndex = viewModel.DirectionPointIndex;
                    break;

                case BoundaryItemTypeEnum.DirectionPoint:
                    viewModel.BoundaryPointSelectedIndex = viewModel.DirectionPointIndex;
                    break;

                case BoundaryItemTypeEnum.StartPoint:
                    viewModel.BoundaryPointSelectedIndex = viewModel.DirectionPointIndex;
                    break;

                default:
                    viewModel.BoundaryPointSelectedIndex = 0;
                    break;
            }
        }

        /// <summary>
        /// Manual hits are handled only for plane surfaces and only in BMT or CWS mode; other modes
        /// are ignored.
        /// </summary>
        private void OnManualHit(Point3 point, Point3 vector)
        {
            var viewModel = (MainViewModel)DataContext;

            // only  Plane supported
            if (viewModel.SurfaceType != SurfaceTypeEnum.Plane) return;

            if (viewModel.ProbeMode == UserInterfaceModeEnum.BMT)
            {
                handleManualHitForBMTSensor(viewModel, point);
            }
            else if (viewModel.ProbeMode == UserInterfaceModeEnum.CWS)
            {
                handleManualHitForCWSSensor(viewModel, point);
            }
        }

        // called when use picks a feature in CAD
        private void OnCadSelected(Point3 point, Point3 vector, ICADObject cadObject)
        {
            if (
                DataGridBoundaryItems.SelectedItem == null ||   // user has not seleceted a boundary item in dialog to edit
                cadObject.FormType == CADFormType.None              // cad item in view is a label
                )
                return;

            // Nothing changes unless a row is selected and the picked object has a form, so label
            // picks are ignored.
            var viewModel = (MainViewModel)DataContext;

            // get selected boundary item
            var boundaryItem = (VectorPoint)DataGridBoundaryItems.SelectedItem;

            // determine if this command has not been edited
            var initalPick = viewModel.isInitialPick();

            // Point and vector are held in locals so the small-hole branch can swap in the
            // circle's center and normal.
            var pickedPoint = (Point3)point.Clone();
            var pickedVector = (Point3)vector.Clone();

            // lock private variable for cross thread events (cad events out of dialog)
            viewModel.locked = true;

            switch (viewModel.SurfaceType)
            {
                case SurfaceTypeEnum.Plane:
                    {
                        // For BMT on a plane, picking the start or support point clears the
                        // boundary points so the start rotation is computed again.
                        if (
                             viewModel.ProbeMode == UserInterfaceModeEnum.BMT &&
                             (boundaryItem.getType() == BoundaryItemTypeEnum.StartPoint || boundaryItem.getType() == BoundaryItemTypeEnum.SupportPoint))
                        {
                            // force re-calculation of start rot
                            viewModel.resetBoundaryPoints();
                        }

                        break;
                    }

                case SurfaceTypeEnum.SmallHole:
                {
                    // A hole-center row accepts only a circle; any other object is ignored after
                    // releasing the lock. The diameter is twice the radius, e.g. a radius of 2.5
                    // gives 5.0.
                    if (boundaryItem.PointType == PointTypeEnum.HoleCenter)
                    {
                        // check if plane is selected instead of cylinder or cone
                        if (!(cadObject is CADCircle circle))
                        {
                            viewModel.locked = false;
                            return;
                        }
                        pickedPoint = (Point3)circle.Center.Clone();
                        pickedVector = (Point3)circle.Normal.Clone();

                        // update diameter
                        viewModel.SmallHoleDiameter = circle.Radius * 2.0;
                    }

                    // The start row takes no CAD pick on a small hole. Returning here after
                    // unselecting leaves the start point to single-click selection, so the
                    // diameter keeps its initial value.
                    if (boundaryItem.getType() == BoundaryItemTypeEnum.StartPoint)
                    {
                        // force a single click action to let users select cad items as center of circle and wihtout raising the small hole diameter from initial value
                        viewModel.OwnerCommand.unselectAllCadElements();
                        viewModel.locked = false;
                        return;
                    }

                    if (boundaryItem.getType() == BoundaryItemTypeEnum.SupportPoint)
                    {
                        // force re-calculation of start rot
                        viewModel.resetBoundaryPoints();
                    }

                    break;
                }

                default:
                    throw new ArgumentOutOfRangeException();
            }

            // convert and set data
            var boundaryTransform = new RoughnessTransform(viewModel.OwnerCommand.CurrentAlignment);
            // CAD picks convert both point and vector from CAD to part coordinates, unlike manual
            // hits, which use the tip normal.
            var cleanPoint = new VectorPoint(boundaryTransform.transformPoint(TransformModeEnum.CadToPart, pickedPoint), boundaryTransform.transformVector(TransformModeEnum.CadToPart, pickedVector), BoundaryItemTypeEnum.None, PointTypeEnum.SurfacePoint, true);

            if (!viewModel.UseCartCoordinates) cleanPoint.convertToPolar();

            boundaryItem.X = cleanPoint.X;
            boundaryItem.Y = cleanPoint.Y;
            boundaryItem.Z = cleanPoint.Z;
            boundaryItem.I = cleanPoint.I;
            boundaryItem.J = cleanPoint.J;
            boundaryItem.K = cleanPoint.K;

            // The lock is released before the view model recomputes, so the recomputation and
            // redraw run unlocked.
            viewModel.locked = false;

            if (viewModel.ProbeMode == UserInterfaceModeEnum.BMT)
            {
                switch (viewModel.SurfaceType)
                {
                    case SurfaceTypeEnum.Plane:
                        {
                            // update other points
                            if (initalPick) viewModel.initializeBoundaryItemsOnPlane(boundaryItem.getType());
                            else viewModel.updateBoundaryItemsOnPlane(boundaryItem.getType(), null, viewModel.SnapOn);

                            break;
                        }

                    case SurfaceTypeEnum.SmallHole:
                        {
                            // update other points
                            if (initalPick) viewModel.initializeBoundaryItemsOnSmallHole(boundaryItem.getType());
                            else viewModel.updateBoundaryItemsOnSmallHole(boundaryItem.getType(), null, viewModel.SnapOn);

                            break;
                        }

                    default:
                        throw new ArgumentOutOfRangeException();
                }

                viewModel.drawBoundaryObjects();
                viewModel.OwnerCommand.unselectAllCadElements();

                // In BMT mode, selection steps from the support or start point to the direction
                // point, and from the direction point back to row 0. For example, picking the
                // support and then the direction point leaves row 0 selected for the next pick.
                switch (boundaryItem.getType())
                {
                    case BoundaryItemTypeEnum.SupportPoint:
                        viewModel.BoundaryPointSelectedIndex = viewModel.DirectionPointIndex;
                        break;

                    case BoundaryItemTypeEnum.DirectionPoint:
                        viewModel.BoundaryPointSelectedIndex = 0;
                        break;

                    case BoundaryItemTypeEnum.StartPoint:
                        viewModel.BoundaryPointSelectedIndex = viewModel.DirectionPointIndex;
                        break;

                    default:
                        viewModel.BoundaryPointSelectedIndex = 0;
                        break;
                }
            }
            else if (viewModel.ProbeMode == UserInterfaceModeEnum.CWS)
            {
                // In CWS mode the plane routine recomputes the points, and every listed row type
                // moves selection to the direction point.
                viewModel.updateBoundaryItemsOnPlane(boundaryItem.getType(), null, viewModel.SnapOn);
                viewModel.drawBoundaryObjects();
                viewModel.OwnerCommand.unselectAllCadElements();

                switch (boundaryItem.getType())
                {
                    case BoundaryItemTypeEnum.SupportPoint:
                        viewModel.BoundaryPointSelectedIndex = viewModel.DirectionPointIndex;
                        break;

                    case BoundaryItemTypeEnum.DirectionPoint:
                        viewModel.BoundaryPointSelectedIndex = viewModel.DirectionPointIndex;
                        break;

                    case BoundaryItemTypeEnum.StartPoint:
                        viewModel.BoundaryPointSelectedIndex = viewModel.DirectionPointIndex;
                        break;

                    default:
                        viewModel.BoundaryPointSelectedIndex = 0;
                        break;
                }
            }
            else
            {
                throw new ArgumentOutOfRangeException();
            }


        }

        // called when user selects multiple items simultaneously in PC-DMIS view
        private void OnCadSelectedList(Point3 point, Point3 vector, List<ICADObject> cadObjects)
        {
            // Each object is handled with the same point and vector. Each call reads the grid's
            // selected row, which a previous call may have moved, so later objects can land in
            // different rows.
            foreach (var cadObject in cadObjects)
            {
                OnCadSelected(point, vector, cadObject);
            }
        }

        private void initializeMultiColumnComboBox()
        {
            // The theme is set before the headers are written. Without a grid-view items source
            // provider, the headers are left as they are.
            StyleManager.SetTheme(RadMultiColumnComboBoxStandard, new SummerTheme());

            var viewModel = (MainViewModel)DataContext;

            var itemsSourceProvider = RadMultiColumnComboBoxStandard.ItemsSourceProvider as GridViewItemsSourceProvider;
            if (itemsSourceProvider == null) return;

            // Headers get unit suffixes from the unit setting. The inch system uses micro-inch for
            // most values and inch for λc, Ln and Lt; the metric system uses micron, or mm for
            // RSm, λc, Ln and Lt. Columns 0 to 7 must exist.
            itemsSourceProvider.Columns[0].Header = "Rt, Rz " + (viewModel.IsInUnitInch ? "(" + Properties.Resources.UnitMicroInch + ")" : "(" + Properties.Resources.UnitMicron + ")");
            itemsSourceProvider.Columns[1].Header = "Ra " + (viewModel.IsInUnitInch ? "(" + Properties.Resources.UnitMicroInch + ")" : "(" + Properties.Resources.UnitMicron + ")");
            itemsSourceProvider.Columns[2].Header = "RSm " + (viewModel.IsInUnitInch ? "(" + Properties.Resources.UnitMicroInch + ")" : "(" + Properties.Resources.UnitMm + ")");
            itemsSourceProvider.Columns[3].Header = "λc " + (viewModel.IsInUnitInch ? "(" + Properties.Resources.UnitInch + ")" : "(" + Properties.Resources.UnitMm + ")");
            itemsSourceProvider.Columns[4].Header = "λs " + (viewModel.IsInUnitInch ? "(" + Properties.Resources.UnitMicroInch + ")" : "(" + Properties.Resources.UnitMicron + ")");
            itemsSourceProvider.Columns[5].Header = "Ln " + (viewModel.IsInUnitInch ? "(" + Properties.Resources.UnitInch + ")" : "(" + Properties.Resources.UnitMm + ")");
            itemsSourceProvider.Columns[6].Header = "Lt " + (viewModel.IsInUnitInch ? "(" + Properties.Resources.UnitInch + ")" : "(" + Properties.Resources.UnitMm + ")");
            itemsSourceProvider.Columns[7].Header = Properties.Resources.PointDistance + " " + (viewModel.IsInUnitInch ? "(" + Properties.Resources.UnitMicroInch + ")" : "(" + Properties.Resources.UnitMicron + ")");
        }

        // clear the search text and close the drop down after a selection
        private void RadMultiColumnComboBoxStandard_SelectionChanged(object sender, Telerik.Windows.Controls.SelectionChangeEventArgs e)
        {
            // Only a selection that adds exactly one item is handled, so clearing and deselection
            // do not close the drop-down.
            if (e.AddedItems == null || e.AddedItems.Count != 1) return;

            // The work is deferred through the dispatcher so it runs after the control finishes
            // its own selection handling. Any exception during it is swallowed.
            Dispatcher.BeginInvoke(new Action(
                                       () =>
                                       {
                                           try
                                           {
                                               // clear text
                                               var rmccb = sender as RadMultiColumnComboBox;
                                               ((TextBox)(rmccb.ChildrenOfType<RadWatermarkTextBox>().First())).Text = string.Empty;

                                               if (rmccb == null)
                                                   return;

                                               rmccb.CloseDropDown();
                                           }
                                           catch
                                           {
                                               ;
                                           }
                                       }));
        }

        private void MainviewTabControl_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            var viewModel = (MainViewModel)DataContext;
            // The first tab gets one help topic id and every other tab gets the second.
            viewModel.HelpTopic.Topic = MainviewTabControl.SelectedIndex == 0
                ? 91041u
                : 91042u;

            RefreshValidationStatus();
        }

        private void RefreshValidationStatus()
        {
            var viewModel = (MainViewModel)DataContext;
            // Skips the refresh while the view model is locked by a CAD-pick update, and locks
            // itself so nested change events do not re-enter.
            if (viewModel.locked)
                return;

            viewModel.locked = true;

            // On the third tab, a frequency outside the offered options is kept in the view model
            // while the combo box is cleared. The selection is set to 0 and then -1 to drop the
            // combo's stale selection, and the saved value is written back because that toggling
            // can change it.
            if (MainviewTabControl.SelectedIndex == 2 && viewModel.FrequencyOptions.Count > 0 && !viewModel.FrequencyOptions.Contains(viewModel.Frequency))
            {
                var frequency = viewModel.Frequency;
                FrequencyComboBox.SelectedIndex = 0;
                FrequencyComboBox.SelectedIndex = -1;
                viewModel.Frequency = frequency;
            }

            viewModel.locked = false;
        }

        private void DataGridBoundaryItems_PreparingCellForEdit(object sender, DataGridPreparingCellForEditEventArgs e)
        {
            // Selecting all text when a cell enters edit mode lets typing replace the old value
            // instead of adding to it.
            var txtBox = e.EditingElement as TextBox;
            if (txtBox != null) txtBox.SelectAll();
        }
    }
}
