/*
 * Code-behind for the surface scan dialog, a WPFToolkitForm whose DataContext is a MainViewModel,
 * and which registers itself on that view model as MainWindow. Each time the dialog is shown, it
 * reloads the view model from the owner command, prepares test data, draws the ROI and pushes the
 * target-lock overlay. Each time it is hidden, it clears the drawn ROI, refreshes the original
 * point cloud and pops the overlay. Closing the window is turned into a hide, so the same instance
 * is reused. CAD selections, live-image ROI changes and probe toolbox changes are passed into the
 * view model, with its locked flag raised to hold back the setters' own redraws.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using CytaVik.Toolkit.Cad;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.LiveImageView;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using static CytaVik.Toolkit.MathTools.Transform;
using SurfaceScan.Behaviors;
using SurfaceScan.Properties;
using SurfaceScan.Services;

namespace SurfaceScan.Views.MainView
{
    /// <summary>
    /// Interaction logic for MainView.xaml
    /// </summary>
    public partial class MainView : WPFToolkitForm
    {
        /// <summary>
        /// DataContext and MainWindow are set before InitializeComponent, so the view model is in
        /// place when the XAML bindings are created.
        /// </summary>
        public MainView(MainViewModel viewModal)
        {
            DataContext = viewModal;
            viewModal.MainWindow = this;
            InitializeComponent();
            CADSelected += OnCADSelected;
            LiveImageViewROIChanged += OnLiveImageViewROIChanged;
            ProbeToolBoxParameterChanged += OnProbeToolBoxParameterChanged;

            LiveImageViewTargetLockStatusChanged += onTargetLockStatusChanged;
        }

        private void Form_Loaded(object sender, RoutedEventArgs e)
        {
        }

        private void Form_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // The close is cancelled and the window is hidden instead, repeating the steps of
            // cancelDialog, so the window can be shown again later.
            e.Cancel = true;
            MainViewModel cast = (MainViewModel)DataContext;
            cast.OwnerCommand.clearTestData();
            FormAccepted = false;
            Hide();
        }

        private const int probeToolboxMode = 28;
        private void Form_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            MainViewModel cast = (MainViewModel)DataContext;
            if (Visibility == Visibility.Visible)
            {
                // The clearance-plane setting is read again from the part program settings every
                // time the dialog becomes visible.
                cast.IsClearancePlaneOn = cast.OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.IsClearancePlaneOn;
                cast.OwnerCommand.getAlignmentsFromPartProgram();
                cast.checkInEditMode();
                cast.updateAvailableCOPIDs();

                // locked stays raised while ReadFromCommand sets the ROI properties, so their
                // setters and the centre's change handler skip the redraw and handleROIChanged; a
                // single explicit Redraw follows once loading is done.
                cast.locked = true;
                cast.ReadFromCommand();
                // The list is cleared and then refilled from the part program manager, using this
                // command's ID.
                cast.ExistingCommmandsId.Clear();
                cast.ExistingCommmandsId.AddRange(cast.OwnerCommand.CommandManager.PartProgramManager.GetAllCommandsID(cast.OwnerCommand.ID));
                cast.OwnerCommand.prepareTestData();
                cast.locked = false;
                DrawService.Redraw(cast.OwnerCommand, cast.CenterOfROI.toPoint3(), cast.ROIWidthInRoutineUnit, cast.ROIHeightInRoutineUnit);
                // IsTargetLocked is forced to true before toggleLockTarget, so the lock overlay is
                // always pushed on show, whatever the state was when the dialog was last hidden.
                cast.IsTargetLocked = true;
                cast.toggleLockTarget();
                ILiveImageViewManager mgr = cast.OwnerCommand.CommandManager.PartProgramManager.LiveImageViewManager;
                if (mgr != null)
                {
                    mgr.updateUMLive();
                }
            }
            else
            {
                // On hide, the drawn ROI is removed, and setting IsTargetLocked to false makes
                // toggleLockTarget pop the overlay that was pushed on show.
                DrawService.ClearTopographyROI(cast.OwnerCommand);
                cast.OwnerCommand.refreshOriginalPointCloudCommand();
                cast.IsTargetLocked = false;
                cast.toggleLockTarget();
            }
        }

        //ViewModel defines the action.
        //View defines input.
        public void OK_Click()
        {
            try
            {
                // FormAccepted is set before hiding, so any code that reacts to the hide already
                // sees the dialog as accepted.
                FormAccepted = true;
            
                this.Hide();
            }
            catch (Exception ex)
            {
                System.Windows.MessageBox.Show(ex.Message, SurfaceScan.Properties.Resources.SurfaceScanCommandDescription, MessageBoxButton.OK, MessageBoxImage.Asterisk);
            }
        }

        public void cancelDialog()
        {
            MainViewModel cast = (MainViewModel)DataContext;
            cast.OwnerCommand.clearTestData();
            FormAccepted = false;
            Hide();
        }

        private void OnCADSelected(Point3 point, Point3 vector, ICADObject cadObjects)
        {
            MainViewModel cast = (MainViewModel)DataContext;
            IAlignment align = cast.OwnerCommand.CurrentAlignment;
            // locked holds back a redraw for each coordinate while X, Y and Z are set one at a
            // time; one Redraw follows. The clone serves as the result when there is no current
            // alignment, so the CAD point is then used unchanged.
            cast.locked = true;
            Point3 result = (Point3)point.Clone();
            if(align != null)
            {
                // Converts the picked point from CAD to part coordinates in the XY work plane.
                align.TransformCADToPart(TransformOptions.NONE, point, ref result, WorkPlanes.XYPLANE);
            }
            cast.CenterOfROI.X = result.X;
            cast.CenterOfROI.Y = result.Y;
            cast.CenterOfROI.Z = result.Z;
            DrawService.Redraw(cast.OwnerCommand, cast.CenterOfROI.toPoint3(), cast.ROIWidthInRoutineUnit, cast.ROIHeightInRoutineUnit);
            cast.locked = false;
        }

        private void OnLiveImageViewROIChanged(Point3 point, double width, double height)
        {
            MainViewModel cast = (MainViewModel)DataContext;
            IAlignment align = cast.OwnerCommand.CurrentAlignment;
            cast.locked = true;
            Point3 result = (Point3)point.Clone();
            if (align != null)
            {
                // Live image points are in machine coordinates, so they are converted with
                // TransformMachineToPart instead of the CAD transform.
                align.TransformMachineToPart(TransformOptions.NONE, point, ref result, WorkPlanes.XYPLANE);
            }
            cast.CenterOfROI.X = result.X;
            cast.CenterOfROI.Y = result.Y;
            cast.CenterOfROI.Z = result.Z;
            cast.ROIWidthInRoutineUnit = width;
            cast.ROIHeightInRoutineUnit = height;
            // Unlike OnCADSelected, no Redraw or handleROIChanged call follows the unlock, so this
            // change is not passed to the owner command here.
            cast.locked = false;
        }

        private void OnProbeToolBoxParameterChanged()
        {
            MainViewModel cast = (MainViewModel)DataContext;
            // Sensor parameter changes go straight to the owner command; the view model takes no
            // part in them.
            cast.OwnerCommand.handleSensorParameterChanged();
        }

        private void onTargetLockStatusChanged(bool isTargetLocked)
        {
            MainViewModel cast = (MainViewModel)DataContext;
            // Only the flag is recorded here; the overlay is not pushed or popped.
            cast.IsTargetLocked = isTargetLocked;
        }
    }
}
