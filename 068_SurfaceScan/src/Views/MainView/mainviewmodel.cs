/*
 * View model for the surface scan dialog. It keeps its own values for the owner command's ID, ROI
 * centre and size, referenced point cloud ID and avoidance settings, and the relay commands read
 * and act on these values. ReadFromCommand fills them from the owner command and SaveToCommand
 * writes them back, so edits stay in the view model until the dialog is accepted. Changes to the
 * ROI size or centre redraw the ROI and notify the owner command unless the public locked flag is
 * set; the view sets that flag during bulk updates. toggleLockTarget pushes or pops the live image
 * lock overlay to match IsTargetLocked.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.LiveImageView;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Utilities;
using SurfaceScan.Behaviors;
using SurfaceScan.Models;
using SurfaceScan.Properties;
using SurfaceScan.Services;

namespace SurfaceScan.Views.MainView
{
    public class MainViewModel : NotifyPropertyViewModel
    {
        public MainView MainWindow { get; set; }
        /// <summary>
        /// While this is true, the ROI setters and the centre's change handler skip the redraw and
        /// handleROIChanged; callers set it around updates to several properties and must clear it
        /// again afterwards.
        /// </summary>
        public bool locked;
        
        public string ID
        {
            get => Get<string>();
            set 
            {
                // The ID is stored in upper case, for example "scan1" becomes "SCAN1", and null
                // stays null.
                var val = value?.ToUpper();
                this.Set(val);
            }
        }
        
        /// <summary>
        /// This can be null, as the design-time view model passes null; updateAvailableCOPIDs,
        /// checkInEditMode, ReadFromCommand, isROIChanged, SaveToCommand and
        /// refreshReferredPointCloudIfRequired check for that.
        /// </summary>
        public CytaVik.CustomCommands.SurfaceScan OwnerCommand { get; }

        public HelpTopicClass HelpTopic
        {
            get => Get<HelpTopicClass>();
            set => Set(value);
        }

        public bool IsEdit
        {
            get => Get<bool>();
            set => Set(value);
        }

        public int DisplayPrecision
        {
            get => Get<int>();
            set => Set(value);
        }

        public ROIPoint3 CenterOfROI
        {
            get => Get<ROIPoint3>();
            set => Set(value);
        }

        public double ROIWidthInRoutineUnit
        {
            get => Get<double>();
            set 
            { 
                // Redraw and handleROIChanged run only when Set returns true and locked is false.
                if(Set(value) && !locked)
                {
                    DrawService.Redraw(OwnerCommand, CenterOfROI.toPoint3(), ROIWidthInRoutineUnit, ROIHeightInRoutineUnit);
                    handleROIChanged();
                }
            }
        }

        public double ROIHeightInRoutineUnit
        {
            get => Get<double>();
            set 
            { 
                // Follows the same rule as ROIWidthInRoutineUnit: a redraw and owner notification
                // happen only when Set returns true and the view model is not locked.
                if(Set(value) && !locked)
                {
                    DrawService.Redraw(OwnerCommand, CenterOfROI.toPoint3(), ROIWidthInRoutineUnit, ROIHeightInRoutineUnit);
                    handleROIChanged();
                }
            }
        }

        public string ReferenceCOPID
        {
            get => Get<string>();
            set
            {
                Set(value);           
            }
        }

        public ObservableCollection<string> AvailableReferencedCOPIDs
        {
            get => Get<ObservableCollection<string>>();
            set => Set(value);
        }

        public string DisplayCOPID
        {
            get => Get<string>();
            set
            {
                // The ID is upper-cased like ID. When Set returns true, the OK and Test commands
                // re-check CanExecute, and the OK command's check depends on DisplayCOPID being
                // non-empty.
                value = value?.ToUpper();
                if (this.Set(value))
                {
                    OkCreateCommand.RaiseCanExecuteChanged();
                    TestCommand.RaiseCanExecuteChanged();
                }
            }
        }

        public IRelayCommand OkCreateCommand { get; set; }
        public IRelayCommand TestCommand { get; set; }
        public IRelayCommand MoveToCommand { get; set; }
        public IRelayCommand CancelCommand { get; set; }
        public IRelayCommand ReadMachinePositionCommand { get; set; }
        /// <summary>
        /// Starts at 1 in the constructor, is passed to the owner command's test, and is written
        /// back by SaveToCommand.
        /// </summary>
        public int AvoidanceMove
        {
            get => Get<int>();
            set => this.Set(value);
        }

        public double AvoidanceMoveDistance
        {
            get => Get<double>();
            set => this.Set(value);
        }
        public IRelayCommand LockTargetCommand { get; set; }

        public readonly List<string> ExistingCommmandsId = new List<string>();

        public bool IsTargetLocked
        {
            get => Get<bool>();
            set => this.Set(value);
        }

        public bool IsClearancePlaneOn
        {
            get => Get<bool>();
            set => this.Set(value);
        }

        /// <summary>
        /// The ?. makes a null command give a null HelpManager instead of throwing, which the
        /// design-time view model relies on.
        /// </summary>
        public MainViewModel(CytaVik.CustomCommands.SurfaceScan command)
        {
            OwnerCommand = command;
            HelpTopic = new HelpTopicClass
            {
                Topic = (uint)91039,
                HelpManager = OwnerCommand?.CommandManager.PartProgramManager.HelpManager
            };
            AvailableReferencedCOPIDs = new ObservableCollection<string>();

            // ID starts as the resource prefix until ReadFromCommand replaces it with the owner
            // command's ID.
            ID = Resources.SurfaceScanCommandIDPrefix;
            #region implicit wiring
            AvoidanceMove = 1;
            AvoidanceMoveDistance = 10.0;
            IsTargetLocked = true;
            // Each Wire call stores this view model and returns the RelayCommand the view binds
            // to. OkCreateCommand and TestCommand must be set before DisplayCOPID is assigned,
            // because its setter raises CanExecuteChanged on both.
            this.TestCommand = new Commands.TestCommand().Wire(this);
            this.OkCreateCommand = new Commands.OkCreateCommand().Wire(this);
            this.MoveToCommand = new Commands.MoveToCommand().Wire(this);
            this.CancelCommand = new Commands.CancelCommand().Wire(this);
            this.ReadMachinePositionCommand = new Commands.ReadMachinePositionCommand().Wire(this);
            this.LockTargetCommand = new Commands.LockTargetCommand().Wire(this);
            #endregion
        }

        public void updateAvailableCOPIDs()
        {
            // The collection is cleared and refilled in place, so anything bound to it receives
            // change notifications; without an owner command it stays empty.
            AvailableReferencedCOPIDs.Clear();
            if (OwnerCommand != null)
            {
                foreach(var cop in OwnerCommand.findCOPIDList(true))
                {
                    AvailableReferencedCOPIDs.Add(cop);
                }
            }
        }

        public void checkInEditMode()
        {
            // IsEdit defaults to false when there is no owner command.
            IsEdit = false;
            if (OwnerCommand != null)
            {
                IsEdit = OwnerCommand.isInEditMode();
            }
        }

        public void ReadFromCommand()
        {
            if (OwnerCommand == null)
            {
                return;
            }

            ID = OwnerCommand.ID;
            DisplayPrecision = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.DisplayPrecision;
            IsClearancePlaneOn = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.IsClearancePlaneOn;
            ReferenceCOPID = OwnerCommand.ReferenceCOPID;
            // Trim needs the owner command's reference to be non-null. A blank reference falls
            // back to the first available ID; for example, "" with ["COP1", "COP2"] gives "COP1".
            if (string.IsNullOrEmpty(ReferenceCOPID.Trim()) && AvailableReferencedCOPIDs.Count > 0)
            {
                ReferenceCOPID = AvailableReferencedCOPIDs[0];
            }

            // The DisplayCOPID setter upper-cases the value, so it may differ in case from
            // ReferenceCOPID.
            DisplayCOPID = ReferenceCOPID;
            // Edits are made on this ROIPoint3, and SaveToCommand later writes its X, Y and Z into
            // the command's centre.
            CenterOfROI = new ROIPoint3(OwnerCommand.CenterOfROI);

            // The handler is attached to each new copy, including the one made by
            // readMachinePosition.
            CenterOfROI.PropertyChanged += CenterOfROI_PropertyChanged;

            // When the view calls this method, locked is true, so these setters skip their redraw.
            ROIWidthInRoutineUnit = OwnerCommand.ROIWidthInRoutineUnit;
            ROIHeightInRoutineUnit = OwnerCommand.ROIHeightInRoutineUnit;
            AvoidanceMove = OwnerCommand.AvoidanceMove;
            AvoidanceMoveDistance = OwnerCommand.AvoidanceMoveDistance;
            
            // In edit mode, the command's stored parameters are pushed to the topo sensor when the
            // dialog loads.
            if (OwnerCommand.isInEditMode())
            {
                OwnerCommand.setParametersToTopoSensor();
            }
        }

        /// <summary>
        /// Indicates if the referenced COP is valid.
        /// If not valid, give a warning pop up and ask the user if to insert a cop.
        /// </summary>
        /// <returns></returns>
        public bool continueIfReferencedCOPIsOkay()
        {
            // The search ignores case, so "cop1" matches an available "COP1". If there is no
            // match: an ID that already exists below causes a rejection; otherwise the user is
            // asked whether to insert it above, and the method returns true only if it was
            // inserted.
            if (AvailableReferencedCOPIDs.FirstOrDefault(s => s.Equals(DisplayCOPID, StringComparison.OrdinalIgnoreCase)) == null)
            {
                if(OwnerCommand.doesCopExistDownwards(DisplayCOPID)) 
                { 
                    MessageBox.Show(string.Format(Resources.PointCloudIDExistsBelow, DisplayCOPID),
                        Resources.SurfaceScanCommandDescription, MessageBoxButton.OK);                        
                    return false;
                }
                if (MessageBox.Show(string.Format(Resources.ReferenceCOPNotExistWarning, DisplayCOPID),
                        Resources.SurfaceScanCommandDescription, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.Yes)
                {
                    // The new ID is inserted above, added to the list and made the reference, so
                    // SaveToCommand stores it.
                    OwnerCommand.insertCOPAbove(DisplayCOPID);
                    AvailableReferencedCOPIDs.Add(DisplayCOPID);
                    ReferenceCOPID = DisplayCOPID;
                    return true;
                }
                else
                {
                    //Do not insert cop
                    MessageBox.Show(Resources.ValidePointCloudIsNeededWarning,
                        Resources.SurfaceScanCommandDescription, MessageBoxButton.OK);
                    return false;
                }
            }
            else
            {
                return true;
            }
         }

        public bool isROIChanged()
        {
            if (OwnerCommand != null)
            {
                // The comparison is against the owner command's current values, so the result only
                // means something before SaveToCommand overwrites them.
                var param = new SurfaceScanParameters(OwnerCommand);
                return !param.isROIEqual(CenterOfROI.toPoint3(), ROIWidthInRoutineUnit, ROIHeightInRoutineUnit);
            }
            else
            {
                return false;
            }
        }

        public void SaveToCommand()
        {
            if (OwnerCommand != null)
            {
                // X, Y and Z are copied one by one into the command's existing centre object
                // instead of replacing it.
                OwnerCommand.updateID(ID);
                OwnerCommand.CenterOfROI.X = CenterOfROI.X;
                OwnerCommand.CenterOfROI.Y = CenterOfROI.Y;
                OwnerCommand.CenterOfROI.Z = CenterOfROI.Z;
                OwnerCommand.ROIWidthInRoutineUnit = this.ROIWidthInRoutineUnit;
                OwnerCommand.ROIHeightInRoutineUnit = this.ROIHeightInRoutineUnit;
                OwnerCommand.AvoidanceMove = this.AvoidanceMove;
                OwnerCommand.AvoidanceMoveDistance = this.AvoidanceMoveDistance;
                OwnerCommand.updateReferencedCOPID(ReferenceCOPID);     
                // Sensor parameters are taken from the topo sensor, not from this view model.
                OwnerCommand.readParametersFromTopoSensor();                
            }
        }

        public void refreshReferredPointCloudIfRequired(bool parameterChanged, bool wasInEditMode)
        {
            if (OwnerCommand != null )
            {
                OwnerCommand.refreshReferredPointCloudIfRequired(parameterChanged, wasInEditMode);
            }
        }

        public void readMachinePosition()
        {
            // Only an execution manager that implements IReadMachinePosition is used; otherwise
            // nothing happens. Of the four points returned, only the first is kept.
            IExecutionManager mgr = OwnerCommand.CommandManager.PartProgramManager.ExecutionManager;
            if (mgr is IReadMachinePosition)
            {
                Point3 tempResult = new Point3();
                Point3 unused1 = new Point3();
                Point3 unused2 = new Point3();
                Point3 unused3 = new Point3();
                (mgr as IReadMachinePosition).ReadMachinePosition(ref tempResult, ref unused1, ref unused2, ref unused3);

                // Replacing CenterOfROI does not go through CenterOfROI_PropertyChanged, so the
                // handler is attached to the new instance and Redraw is called directly;
                // handleROIChanged is not called here.
                CenterOfROI = new ROIPoint3(tempResult);
                CenterOfROI.PropertyChanged += CenterOfROI_PropertyChanged;

                DrawService.Redraw(OwnerCommand, CenterOfROI.toPoint3(), ROIWidthInRoutineUnit, ROIHeightInRoutineUnit);
            }
        }

        private void CenterOfROI_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // The handler does nothing while locked, so setting X, Y and Z in a bulk update does
            // not redraw three times.
            if(locked)
            {
                return;
            }
            DrawService.Redraw(OwnerCommand, CenterOfROI.toPoint3(), ROIWidthInRoutineUnit, ROIHeightInRoutineUnit);
            handleROIChanged();
        }

        private void handleROIChanged()
        {
            // Passes the current centre, width and height in routine units to the owner command.
            OwnerCommand.handleROIChanged(CenterOfROI.toPoint3(), ROIWidthInRoutineUnit, ROIHeightInRoutineUnit);
        }

        /// <summary>
        /// The same mode value is passed to both the push and the pop calls.
        /// </summary>
        private const int probeToolboxMode = 28;
        public void toggleLockTarget()
        {
            ILiveImageViewManager mgr = OwnerCommand.CommandManager.PartProgramManager.LiveImageViewManager;
            if (mgr != null)
            {
                // Pushes the overlay when IsTargetLocked is true and pops it otherwise. The flag
                // itself is not changed here, and nothing happens when there is no live image view
                // manager.
                if (IsTargetLocked)
                {
                    mgr.pushLockOverlayToPart(true, probeToolboxMode);
                }
                else
                {
                    mgr.popLockOverlayToPart(probeToolboxMode);
                }
            }
        }
    }
}
