/*
 * Code-behind for a window that edits blade nominal sections, passing most work to an
 * EditNominalsViewModel held in DataContext and to the SectionView control. Clicks on the section
 * view set nose or tail indices. Undo, redo and the vector commands go straight to SectionView.
 * The recut button cuts a new section from the CAD model in the alignment frame, maps it back to
 * the machine frame, places the old nose and tail picks on the new points and pushes the result to
 * SectionView. Edits to the section grid are checked against the view model's SectionNameCreator.
 * Dragging grid rows reorders viewModel.Sections, and the isInEditMode, originalRow,
 * originalSelectedGridIndex and targetItem fields carry state between the mouse-move, drag-over
 * and drop handlers.
 */
using BladeScanRT.Controls.BladeNominalsSectionViewCtrl;
using BladeScanRT.Messages;
using BladeScanRT.Models;
using BladeScanRT.Properties;
using DynamicViewModelBase = Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using PcdmisSettings;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.PartProgram;

namespace BladeScanRT.Views.EditNominalsView
{
    /// <summary>
    /// Interaction logic for EditNominalsView.xaml
    /// </summary>
    public partial class EditNominalsView : Window
    {
        /// <summary>
        /// Shared by all windows; it turns a hex colour string into the drop-line brush in
        /// getDropLineColor.
        /// </summary>
        private static readonly BrushConverter InnerConverter = new BrushConverter();
        /// <summary>
        /// Replaced with a new source at the start of each recut, so the stop button cancels only
        /// the most recent cut.
        /// </summary>
        private CancellationTokenSource ctsCutCad = new CancellationTokenSource();
        /// <summary>
        /// Starts true. The recut handler sets it true while it reassigns nose and tail indices and
        /// false before it pushes the section to the viewer.
        /// </summary>
        public bool LockSectionViewer { set; get; } = true;

        /// <summary>
        /// Set when a name cell begins editing and cleared when an edit ends normally. While it is
        /// set, mouse-move drags and drops are ignored.
        /// </summary>
        private bool  isInEditMode;
        /// <summary>
        /// The row that currently shows the drop line. It is remembered so the next drag-over or
        /// the drop can clear its border.
        /// </summary>
        private DataGridRow originalRow;
        /// <summary>
        /// Index of the row under the mouse when a drag starts. It is -1 until the first drag, and
        /// drag-over compares against it to choose a top or bottom drop line.
        /// </summary>
        private int originalSelectedGridIndex = -1;
        /// <summary>
        /// Section under the mouse at the moment of the drop. It is read after DoDragDrop returns
        /// and reset after a move.
        /// </summary>
        private BladeSection targetItem;

        public EditNominalsView()
        {
            InitializeComponent();
            initSectionViewControlEvent();
        }

        /// <summary>
        /// The view model gets its view reference and its DataContext before the XAML loads. It
        /// registers its mediator messages only after the section-view click event is wired.
        /// </summary>
        public EditNominalsView(EditNominalsViewModel viewModel)
        {
            DataContext = viewModel;
            viewModel.MyView = this;

            InitializeComponent();
            initSectionViewControlEvent();
            viewModel.registerMediatorMessages();
        }

        private void MySectionViewBox_ReachPointChanged(object sender, SectionViewBox.ReachPointChangedEventArgs e)
        {
            // The view model's picking flags decide which index the click sets. Only the first
            // flag that is set gets the index, and that flag is cleared.
            var viewModel = (EditNominalsViewModel) DataContext;
            
            // The event index is 0-based, but the section stores 1-based indices. For example, a
            // click on the first point (Index 0) stores 1.
            var index = e.Index + 1;
            if (viewModel.IsPickingNosePoint1)
            {
                viewModel.SelectedSection.NosePointIndex1 = index;
                viewModel.IsPickingNosePoint1 = false;
            }
            else if (viewModel.IsPickingNosePoint2)
            {
                viewModel.SelectedSection.NosePointIndex2 = index;
                viewModel.IsPickingNosePoint2 = false;
            }
            else if (viewModel.IsPickingTailPoint1)
            {
                viewModel.SelectedSection.TailPointIndex1 = index;
                viewModel.IsPickingTailPoint1 = false;
            }
            else if (viewModel.IsPickingTailPoint2)
            {
                viewModel.SelectedSection.TailPointIndex2 = index;
                viewModel.IsPickingTailPoint2 = false;
            }

            // The viewer is refreshed even when no picking mode was active.
            SectionView.refresh();
        }

        private void ButtonCancel_OnClick(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void dataGridSectionPoints_LoadingRow(object sender, DataGridRowEventArgs e)
        {
            // Row headers show 1-based numbers, so the row at index 0 reads "1".
            e.Row.Header = (e.Row.GetIndex() + 1).ToString();
        }

        private void Window_Closing(object sender, CancelEventArgs e)
        {
            // Settings are saved and ModelClose is broadcast with the view model's dataPackage
            // before the view model unregisters from the mediator.
            var viewModel = (EditNominalsViewModel) DataContext;

            viewModel.saveGlobalSettings();
            DynamicViewModelBase.Mediator.NotifyColleagues(EditNominalViewMessages.ModelClose,
                viewModel.dataPackage);
            viewModel.unregisterMediatorMessages();
        }

        private void initSectionViewControlEvent()
        {
            // The event is raised by the nested section view box, so the handler is attached three
            // levels deep into SectionView.
            SectionView.MySectionViewCtrl.MySectionViewBox.ReachPointChanged += MySectionViewBox_ReachPointChanged;
        }

        private double getTessellationFactorValue()
        {
            // Returns the smaller of 0.1 and the stored user setting, so the setting can only
            // lower the factor. For example, a setting of "0.05" gives 0.05 and "0.5" gives 0.1.
            // If the read fails, 0.1 is returned.
            var defValue = 0.1;
            var settingName = "OpenGL OptionsTessellationMultiplyValue";
            var settingsReader = new PcdmisSettingsReader();
            var setting = string.Empty;
            if (!settingsReader.ReadUserSetting(settingName, ref setting, 0))
                return defValue;

            // Parsed with the invariant culture, so the stored value must use '.' as the decimal
            // separator. A non-numeric value throws FormatException, which the caller's try block
            // turns into an all-null result.
            var maxValue = double.Parse(setting, CultureInfo.InvariantCulture);
            if (defValue > maxValue)
            {
                defValue = maxValue;
            }

            return defValue;
        }

        public async Task<Tuple<BladeSection, BladeSectionPoint, BladeSectionPoint>> createSectionByCuttingCadAsync(double sectionHeight,
                                                                    double skewAngle, double minDistance, double maxDistance,
                                                                    double radialZone, AxisEnum nosePosition,
                                                                    BladeSectionPoint initNosePoint,
                                                                    BladeSectionPoint initTailPoint,
                                                                    SectionTypeEnum noseEndType,
                                                                    SectionTypeEnum tailEndType,
                                                                    CancellationToken ct)
        {
            // Starts as a tuple of three nulls. That tuple is returned when the generator yields
            // no points or when any exception is thrown inside the try.
            var retVal =
                new Tuple<BladeSection, BladeSectionPoint, BladeSectionPoint>(null, null, null);
            var viewModel = (EditNominalsViewModel) DataContext;
            try
            {
                var transform = new BladeTransform(viewModel.OwnerCommand.CurrentAlignment);

                // The cutting plane is anchored at (0, 0, sectionHeight) with normal (sin skew, 0,
                // cos skew). A skew of 0 gives (0, 0, 1), and a skew of 90 degrees tips the normal
                // onto the X axis. The plane is then mapped into the alignment frame for the CAD
                // cutter.
                var noPlaneTRAPoint = new BladeSectionPoint(0, 0, sectionHeight, Math.Sin(BladeMath.convertDegToRad(skewAngle)), 0,
                    Math.Cos(BladeMath.convertDegToRad(skewAngle)));
                var cadPlaneTRAPoint = transform.DoTransform(TransformDirectionEnum.ToAlignmentFrame, noPlaneTRAPoint);

                // Initial nose and tail points are mapped into the alignment frame the same way as
                // the plane. Null stays null, which lets the generator find its own nose and tail.
                var sectionGenerator = new BladeSectionPointsGenerator(viewModel.OwnerCommand.CommandManager.PartProgramManager.CADManager)
                {
                    PlaneAncher = cadPlaneTRAPoint.Center,
                    PlaneVector = cadPlaneTRAPoint.Vector,
                    MaxDistance = maxDistance,
                    MinDistance = minDistance,
                    NosePointPosition = nosePosition,
                    Unit = viewModel.OwnerCommand.Unit,
                    NosePoint = initNosePoint != null
                        ? transform.DoTransform(TransformDirectionEnum.ToAlignmentFrame,
                            initNosePoint)
                        : null,
                    TailPoint = initTailPoint != null
                        ? transform.DoTransform(TransformDirectionEnum.ToAlignmentFrame,
                            initTailPoint)
                        : null,
                    NoseEndType = noseEndType,
                    TailEndType = tailEndType,
                    RadialZone = radialZone,
                    TessellationFactor = getTessellationFactorValue()};

                // Cancelling ct ends the generation. The cancellation exception is caught below,
                // so the caller sees the all-null tuple rather than an exception.
                var bladeSectionPoints = await sectionGenerator.generateAsync(ct);
                BladeSectionPoint nosePoint = null;
                BladeSectionPoint tailPoint = null;
                if (bladeSectionPoints != null && bladeSectionPoints.Count > 0)
                {
                    // The new section is named "NoName" and its points stay in the alignment
                    // frame, so the caller must map it back. Both recorded nose points and both
                    // recorded tail points are separate clones of the generator's final picks. Any
                    // skew above 0.00001 degrees marks the section as skewed.
                    var createdBladeSection = new BladeSection("NoName", sectionHeight)
                    {
                        IsSkewed = Math.Abs(skewAngle) > 0.00001,
                        Points = bladeSectionPoints,
                        RecordedNosePoint1 = (BladeSectionPoint) sectionGenerator.NosePoint.Clone(),
                        RecordedTailPoint1 = (BladeSectionPoint) sectionGenerator.TailPoint.Clone(),
                        RecordedNosePoint2 = (BladeSectionPoint) sectionGenerator.NosePoint.Clone(),
                        RecordedTailPoint2 = (BladeSectionPoint) sectionGenerator.TailPoint.Clone(),
                        LEChange = viewModel.OwnerCommand.Unit == MEASUREMENT_UNITS.MM
                            ? 3
                            : BladeMath.convertMM2Inch(3),
                        TEChange = viewModel.OwnerCommand.Unit == MEASUREMENT_UNITS.MM
                            ? 3
                            : BladeMath.convertMM2Inch(3),
                    };

                    // The second and third items are filled only when the caller gave no initial
                    // point. A caller can therefore tell whether the generator found the point
                    // itself.
                    if (initNosePoint == null)
                    {
                        nosePoint = (BladeSectionPoint) sectionGenerator.NosePoint.Clone();
                    }

                    if (initTailPoint == null)
                    {
                        tailPoint = (BladeSectionPoint) sectionGenerator.TailPoint.Clone();
                    }

                    retVal = Tuple.Create(createdBladeSection, nosePoint, tailPoint);
                }
            }
            catch (Exception)
            {
            }

            return retVal;
            }

        public void flipAllVectors()
        {
            SectionView.flipAllVectors();
        }

        public void flipVectors()
        {
            SectionView.flipVectors();
        }

        public void setTolerances(double mTol, double pTol)
        {
            SectionView.setTolerances(mTol, pTol);
        }

        public void reverseDirection()
        {
            SectionView.reverseDirection();
        }

        public void removePoints()
        {
            SectionView.removePoints();
        }

        public void scrollSectionPointsDatagridToView(int index)
        {
            var viewModel = (EditNominalsViewModel) DataContext;
            DataGridSelections.ScrollIntoView(viewModel.SelectedSectionPoints[index]);
        }

        /// <summary>
        /// Folds any angle into [-90, 90) so that opposite directions compare equal. For example,
        /// 350 becomes -10, 200 becomes 20, and -100 becomes 260 after the wrap and then 80.
        /// </summary>
        private double correctAngle(double angle)
        {
            angle %= 360;
            if (angle < 0)
            {
                angle += 360;
            }

            if (angle >= 270)
            {
                angle -= 360;
            }
            else if (angle >= 90)
            {
                angle -= 180;
            }

            return angle;
        }

        /// <summary>
        /// Averages the two positions but keeps point1's vector unchanged. Returns null if either
        /// point is missing.
        /// </summary>
        private BladeSectionPoint getMidPoint(BladeSectionPoint point1, BladeSectionPoint point2)
        {
            if (point1 == null || point2 == null)
            {
                return null;
            }

            return new BladeSectionPoint((point1.X + point2.X) / 2, (point1.Y + point2.Y) / 2,
                (point1.Z + point2.Z) / 2, point1.I, point1.J, point1.K);
        }

        /// <summary>
        /// async void because it is a click handler. It shows a status message, marks recutting on
        /// the view model and blocks undo/redo until the new section is in place or the cut fails.
        /// </summary>
        private async void ButtonRecutCad_Click(object sender, RoutedEventArgs e)
        {
            var viewModel = (EditNominalsViewModel) DataContext;
            
            viewModel.OwnerCommand.updatePcdmisStatusBarMessage(Properties.Resources.MessageCuttingCadInProgress);
            viewModel.IsRecuttingCad = true;
            SectionView.InhibitUndoRedo = true;

            // Works on a clone, so SelectedSection is not changed until updateSection receives the
            // finished copy.
            var tempSection = (BladeSection) viewModel.SelectedSection.Clone();
            var skewAngle = viewModel.AddNewSectionsSettings.SkewAngle;
            var maxDistance = viewModel.AddNewSectionsSettings.MaxDistance;
            var minDistance = viewModel.AddNewSectionsSettings.MinDistance;
            var radialZone = viewModel.AddNewSectionsSettings.RadialZone;
            BladeSectionPoint initNosePointInMachineSpace = null;
            BladeSectionPoint initNosePointInMachineSpace2 = null;
            BladeSectionPoint initTailPointInMachineSpace = null;
            BladeSectionPoint initTailPointInMachineSpace2 = null;
            // The requested skew is folded by correctAngle before it is compared with the
            // section's current skew, using a 0.01 tolerance. For example, 180 folds to 0 and
            // counts as unchanged against a section with a skew of 0.
            var isSkewAngleChanged = Math.Abs(correctAngle(skewAngle) - tempSection.CalculateSkewAngle()) > 0.01;
            BladeSectionPoint nosePoint1;
            BladeSectionPoint tailPoint1;
            if (isSkewAngleChanged)
            {
                // When the skew changes, no initial nose or tail point goes to the cutter, so the
                // generator finds its own; the old picks are kept only to locate the nearest
                // new indices afterwards. The stored indices are 1-based, so each one is reduced
                // by one before indexing Points.
                nosePoint1 = (BladeSectionPoint) tempSection.Points[tempSection.NosePointIndex1 - 1].Clone();
                tailPoint1 = (BladeSectionPoint) tempSection.Points[tempSection.TailPointIndex1 - 1].Clone();
                if (viewModel.SelectedSection.NoseEndType != SectionTypeEnum.Spline)
                    initNosePointInMachineSpace2 =
                        (BladeSectionPoint) tempSection.Points[tempSection.NosePointIndex2 - 1].Clone();
                if (viewModel.SelectedSection.TailEndType != SectionTypeEnum.Spline)
                    initTailPointInMachineSpace2 =
                        (BladeSectionPoint) tempSection.Points[tempSection.TailPointIndex2 - 1].Clone();
            }
            else
            {
                // With the skew unchanged, the old picks guide the cutter. A spline end passes its
                // single pick. Other end types pass the midpoint of their two picks and keep the
                // second pick for index placement afterwards.
                if (viewModel.SelectedSection.NoseEndType == SectionTypeEnum.Spline)
                {
                    initNosePointInMachineSpace =
                        (BladeSectionPoint) tempSection.Points[tempSection.NosePointIndex1 - 1].Clone();
                    nosePoint1 = (BladeSectionPoint) tempSection.Points[tempSection.NosePointIndex1 - 1].Clone();
                }
                else
                {
                    initNosePointInMachineSpace = getMidPoint(tempSection.Points[tempSection.NosePointIndex1 - 1],
                        tempSection.Points[tempSection.NosePointIndex2 - 1]);
                    nosePoint1 = (BladeSectionPoint) tempSection.Points[tempSection.NosePointIndex1 - 1].Clone();
                    initNosePointInMachineSpace2 =
                        (BladeSectionPoint) tempSection.Points[tempSection.NosePointIndex2 - 1].Clone();
                }

                if (viewModel.SelectedSection.TailEndType == SectionTypeEnum.Spline)
                {
                    initTailPointInMachineSpace =
                        (BladeSectionPoint) tempSection.Points[tempSection.TailPointIndex1 - 1].Clone();
                    tailPoint1 = (BladeSectionPoint) tempSection.Points[tempSection.TailPointIndex1 - 1].Clone();
                }
                else
                {
                    initTailPointInMachineSpace = getMidPoint(tempSection.Points[tempSection.TailPointIndex1 - 1],
                        tempSection.Points[tempSection.TailPointIndex2 - 1]);
                    tailPoint1 = (BladeSectionPoint) tempSection.Points[tempSection.TailPointIndex1 - 1].Clone();
                    initTailPointInMachineSpace2 =
                        (BladeSectionPoint) tempSection.Points[tempSection.TailPointIndex2 - 1].Clone();
                }
            }

            // The end types are copied from SelectedSection but forced to Spline when the skew
            // changed, so the cutter always uses spline ends for a new skew.
            tempSection.NoseEndType = viewModel.SelectedSection.NoseEndType;
            tempSection.TailEndType = viewModel.SelectedSection.TailEndType;

            if (isSkewAngleChanged)
            {
                tempSection.NoseEndType = SectionTypeEnum.Spline;
                tempSection.TailEndType = SectionTypeEnum.Spline;
            }

            // A fresh source for each recut. The stop button cancels through this field.
            ctsCutCad = new CancellationTokenSource();
            var secInMachineSpace = await createSectionByCuttingCadAsync(tempSection.Height, skewAngle,
                minDistance, maxDistance, radialZone, (AxisEnum) viewModel.AddNewSectionsSettings.NosePosition,
                initNosePointInMachineSpace, initTailPointInMachineSpace, tempSection.NoseEndType,
                tempSection.TailEndType, ctsCutCad.Token);
            
            // These flags are reset right after the await returns, whether the cut succeeded,
            // failed or was cancelled.
            viewModel.IsRecuttingCad = false;
            viewModel.OwnerCommand.updatePcdmisStatusBarMessage("");

            var sectionInMachineSpace = secInMachineSpace.Item1;
            // These now hold only the points the generator found itself. They are non-null exactly
            // where null was passed in, which is the skew-changed case.
            initNosePointInMachineSpace = secInMachineSpace.Item2;
            initTailPointInMachineSpace = secInMachineSpace.Item3;

            // A failed or cancelled cut leaves the section untouched, and undo/redo is re-enabled
            // before returning.
            if (sectionInMachineSpace == null)
            {
                SectionView.InhibitUndoRedo = false;
                return;
            }

            var transform = new BladeTransform(viewModel.OwnerCommand.CurrentAlignment);
            if (initNosePointInMachineSpace != null)
                initNosePointInMachineSpace = transform.DoTransform(TransformDirectionEnum.ToMachineFrame,
                    initNosePointInMachineSpace);
            if (initTailPointInMachineSpace != null)
                initTailPointInMachineSpace = transform.DoTransform(TransformDirectionEnum.ToMachineFrame,
                    initTailPointInMachineSpace);
            // The cut section and any generator-found points go back to the machine frame before
            // they are compared with the old machine-frame picks.
            sectionInMachineSpace = transform.DoTransform(TransformDirectionEnum.ToMachineFrame,
                sectionInMachineSpace);
            tempSection.Points = sectionInMachineSpace.Points;
            tempSection.NosePointIndex1 = sectionInMachineSpace.NosePointIndex1;
            tempSection.NosePointIndex2 = sectionInMachineSpace.NosePointIndex2;
            tempSection.TailPointIndex1 = sectionInMachineSpace.TailPointIndex1;
            tempSection.TailPointIndex2 = sectionInMachineSpace.TailPointIndex2;
            // Vectors are unified and corrected before the picks are matched, so the index lookups
            // below see the final points.
            tempSection.UnifyVectorsDirection();
            tempSection.CorrectVectors();

            LockSectionViewer = true;
            // SelectedSection's end type decides how indices are placed, not the Spline type
            // forced for cutting. A non-spline end matches both old picks. A spline end matches
            // the generator's nose if the skew changed, otherwise the old first pick.
            if (viewModel.SelectedSection.NoseEndType != SectionTypeEnum.Spline)
            {
                var nosePointIndex1 = tempSection.SetNosePoint1Index(nosePoint1);
                var nosePointIndex2 = tempSection.SetNosePoint2Index(initNosePointInMachineSpace2);
                tempSection.NosePointIndex1 = nosePointIndex1;
                tempSection.NosePointIndex2 = nosePointIndex2;
            }
            else
            {
                var nosePointIndex =
                    isSkewAngleChanged
                        ? tempSection.SetNosePoint1Index(initNosePointInMachineSpace)
                        : tempSection.SetNosePoint1Index(nosePoint1);
                tempSection.NosePointIndex1 = nosePointIndex;
            }

            // Tail indices follow the same rule as the nose indices above.
            if (viewModel.SelectedSection.TailEndType != SectionTypeEnum.Spline)
            {
                var tailPointIndex1 = tempSection.SetTailPoint1Index(tailPoint1);
                var tailPointIndex2 =
                    tempSection.SetTailPoint2Index(initTailPointInMachineSpace2);
                tempSection.TailPointIndex1 = tailPointIndex1;
                tempSection.TailPointIndex2 = tailPointIndex2;
            }
            else
            {
                var tailPointIndex =
                    isSkewAngleChanged
                        ? tempSection.SetTailPoint1Index(initTailPointInMachineSpace)
                        : tempSection.SetTailPoint1Index(tailPoint1);
                tempSection.TailPointIndex1 = tailPointIndex;
            }

            // IsSkewed comes from the cut result, so a skew that now rounds to zero clears it.
            tempSection.IsSkewed = sectionInMachineSpace.IsSkewed;
            LockSectionViewer = false;
            SectionView.InhibitUndoRedo = false;

            // Pushing the finished clone to SectionView is the only place the recut reaches the
            // displayed section.
            SectionView.updateSection(tempSection);
        }

        private void ButtonStopRecutCad_OnClick(object sender, RoutedEventArgs e)
        {
            // Cancels the token of the most recent recut. It has no effect if that cut has already
            // finished.
            ctsCutCad.Cancel();
        }

        private void SectionView_SelectedIndicesChanged(object sender,
            SectionViewControl.SelectedIndicesChangedEventArgs e)
        {
            // Null selections are not passed to the view model.
            if (e.selectedIndices != null)
            {
                var viewModel = (EditNominalsViewModel) DataContext;

                List<int> selectedIndices = e.selectedIndices;
                viewModel.onSelectedIndicesChanged(selectedIndices);
            }
        }

        private void SectionView_SectionPropertyChanged(object sender,
            SectionViewControl.SectionPropertyChangedEventArgs e)
        {
            var viewModel = (EditNominalsViewModel) DataContext;

            // Section edits made inside SectionView are routed to the matching view-model handler
            // by property name. Both nose indices share one handler and both tail indices share
            // another. Names not listed here are ignored.
            switch (e.PropertyName)
            {
                case "TailEndType":
                    viewModel.onUpdateSectionTailEndTypeProperty(e.NewValue);
                    break;
                case "NoseEndType":
                    viewModel.onUpdateSectionNoseEndTypeProperty(e.NewValue);
                    break;
                case "TailPointIndex1":
                case "TailPointIndex2":
                    viewModel.onUpdateSectionTailIndexProperties(e.OldValue, e.NewValue);
                    break;
                case "NosePointIndex1":
                case "NosePointIndex2":
                    viewModel.onUpdateSectionNoseIndexProperties(e.OldValue, e.NewValue);
                    break;
                case "Points":
                    viewModel.onUpdateSectionPointsProperty(e.NewValue);
                    break;
            }
        }

        private void undo_Click(object sender, RoutedEventArgs e)
        {
            SectionView.undo();
        }

        private void redo_Click(object sender, RoutedEventArgs e)
        {
            SectionView.redo();
        }

        private void DataGridSections_ContextMenuOpening(object sender, ContextMenuEventArgs e)
        {
            var viewModel = (EditNominalsViewModel) DataContext;
            // Marking the event handled stops the context menu from opening while the section list
            // is empty.
            if (viewModel.Sections.Count == 0)
                e.Handled = true;
        }

        private void DataGridSections_BeginningEdit(object sender, DataGridBeginningEditEventArgs e)
        {
            isInEditMode = true;
        }

        private void DataGridSections_CellEditEnding(object sender, DataGridCellEditEndingEventArgs e)
        {
            // Only the name column is validated. Edits in other columns just fall through and
            // clear isInEditMode.
            if ((string) e.Column.Header == Properties.Resources.SectionListHeaderName)
            {
                var editingTextBox = e.EditingElement as TextBox;
                var currectSection = e.Row.DataContext as BladeSection;
                if (editingTextBox != null && currectSection != null && currectSection.Name != editingTextBox.Text.Trim())
                {
                    // A blank name, or one that is only whitespace, is rejected by putting the old
                    // name back in the editor.
                    if (string.IsNullOrEmpty(editingTextBox.Text.Trim()))
                    {
                        editingTextBox.Text = currectSection.Name;
                        return;
                    }

                    var viewModel = (EditNominalsViewModel) DataContext;

                    // A name already held by SectionNameCreator is refused with a warning, and the
                    // old name is put back.
                    if (viewModel.SectionNameCreator.ContainName(editingTextBox.Text.Trim()))
                    {
                        MessageBox.Show(Properties.Resources.SectionNameExist, Properties.Resources.BladeScanRTDescription,
                                MessageBoxButton.OK, MessageBoxImage.Warning);
                        editingTextBox.Text = currectSection.Name;
                        return;
                    }
                    
                    // The old name is released before the new one is registered, so the creator
                    // keeps exactly one entry for this section.
                    viewModel.SectionNameCreator.RemoveName(currectSection.Name);
                    viewModel.SectionNameCreator.AddName(editingTextBox.Text.Trim());
                    currectSection.Name = editingTextBox.Text.Trim();
                }
            }
            isInEditMode = false;
        }

        private void DataGridSections_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            var grid = sender as DataGrid;
            var pt = e.GetPosition(grid);
            // Hit-tests at the click point and walks up the visual tree until it finds the cell
            // that holds the element.
            var result = grid.InputHitTest(pt) as DependencyObject;

            while (result != null)
            {
                if (result is DataGridCell)
                {
                    var cell = result as DataGridCell;
                    // Double-clicking any column other than the name column does not start an
                    // edit.
                    if ((string) cell.Column.Header != Properties.Resources.SectionListHeaderName) break;
                    cell.IsEditing = true;

                    isInEditMode = true;
                    return;
                }
                result = VisualTreeHelper.GetParent(result);
            }
        }

        /// <summary>
        /// Returns the element itself if it is already a T, otherwise the nearest T ancestor.
        /// Returns null when the element is null or no ancestor matches.
        /// </summary>
        private T findVisualParent<T>(UIElement element) where T : UIElement
        {
            var parent = element;

            while (parent != null)
            {
                var correctlyTyped = parent as T;

                if (correctlyTyped != null)
                {
                    return correctlyTyped;
                }

                parent = VisualTreeHelper.GetParent(parent) as UIElement;
            }

            return null;
        }

        private Brush getDropLineColor()
        {
            var viewModel = (EditNominalsViewModel)DataContext;

            // The light theme and the dark theme each get their own brush for the drop line.
            if(!viewModel.DarkTheme)
                return (Brush) InnerConverter.ConvertFrom("#FF666666");

            return (Brush) InnerConverter.ConvertFrom("#FF2C6D7C");
        }
        
        private void onDataGridSectionsCheckDropTarget(object sender, DragEventArgs e)
        {
            var row = findVisualParent<DataGridRow>(e.OriginalSource as UIElement);
            // Hovering over anything other than a section row shows no drop effect.
            if (row == null || !(row.Item is BladeSection))
            {
                e.Effects = DragDropEffects.None;
                return;
            }

            var currentIndex = row.GetIndex();

            // The previous row's line is cleared first, so only one row shows the drop line at a
            // time.
            if (originalRow != null) originalRow.BorderThickness = new Thickness(0);
            row.BorderBrush = getDropLineColor();

            // The line goes on the top edge when the target is above the dragged row and on the
            // bottom edge when it is below. For example, dragging row 2 over row 5 gives a diff of
            // 3 and a 2-pixel bottom line. A diff of 0 draws no new line.
            var diff = currentIndex - originalSelectedGridIndex;

            if (diff < 0)
                row.BorderThickness = new Thickness(0, 2, 0, 0);
            else if (diff > 0) row.BorderThickness = new Thickness(0, 0, 0, 2);

            originalRow = row;
        }

        private void onDataGridSectionsDrop(object sender, DragEventArgs e)
        {
            // Starts as None, so DoDragDrop reports Move only when the drop lands on a section row
            // and no name edit is under way.
            e.Effects = DragDropEffects.None;
            e.Handled = true;

            if (isInEditMode)
            {
                if (originalRow != null) originalRow.BorderThickness = new Thickness(0, 0, 0, 0);
                return;
            }

            var currentRow = findVisualParent<DataGridRow>(e.OriginalSource as UIElement);
            if (currentRow != null)
            {
                // Stored in the field because the reorder happens in onDataGridSectionsMouseMove
                // after DoDragDrop returns.
                targetItem = currentRow.Item as BladeSection;
                if (targetItem != null)
                    e.Effects = DragDropEffects.Move;
            }

            if (originalRow != null) originalRow.BorderThickness = new Thickness(0, 0, 0, 0);
        }

        private void onDataGridSectionsMouseMove(object sender, MouseEventArgs e)
        {
            // A drag starts only while the left button is held and no name is being edited.
            if (e.LeftButton != MouseButtonState.Pressed)
                return;

            if (isInEditMode)
                return;

            var row = findVisualParent<DataGridRow>(e.OriginalSource as FrameworkElement);
            if (row != null)
            {
                // Recorded before the drag so that drag-over can compare each hovered row with the
                // starting row.
                originalSelectedGridIndex = row.GetIndex();
                if (row.IsSelected)
                {
                    var selectedSection = (BladeSection) row.Item;

                    // DoDragDrop returns after the drop. Move is returned only when the drop
                    // handler accepted a section row and set targetItem.
                    if (DragDrop.DoDragDrop(row, selectedSection, DragDropEffects.Move) == DragDropEffects.Move)
                        if (targetItem != null)
                        {
                            var viewModel = (EditNominalsViewModel) DataContext;
                            var sections = viewModel.Sections;
                            var removedIdx = sections.IndexOf(selectedSection);
                            var targetIdx = sections.IndexOf(targetItem);
                            // The dragged section is moved into the target's position. For
                            // example, moving index 1 to index 4 shifts the sections at indices 2
                            // to 4 up by one. Dropping a row on itself changes nothing.
                            if (removedIdx != targetIdx) sections.Move(removedIdx, targetIdx);

                            // The ascending-by-height flag is recomputed because a manual move can
                            // break or restore the height order.
                            viewModel.setAreSectionsSortedByHeightAscending();

                            // Cleared so a later drag without a valid drop target cannot reuse
                            // this target.
                            targetItem = null;
                        }
                }
            }
        }
    }
}
