/*
 * Backs a view that edits one roughness scan command. It copies the command's probe, roughness and
 * execution settings into bindable properties, and holds three boundary items (support, direction
 * and start point) plus a scan line vector. When the user edits any one of those items, the others
 * are re-placed so the layout stays consistent, and saveToCommand writes everything back. Change
 * notifications from a boundary item reach BoundaryItem_PropertyChanged. That handler picks the
 * plane or small-hole update method from SurfaceType and then redraws through DrawManager. The
 * shared locked field keeps the methods' own writes to items from re-entering that handler, and
 * all geometry is done on Cartesian copies.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using RoughnessClassLibrary;
using RoughnessScan.Models;
using RoughnessScan.Services;
using RoughnessScan.Views.MainView.Commands;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.MathTools;
using Point3 = CytaVik.Toolkit.MathTools.Point3;
using Transform = CytaVik.Toolkit.MathTools.Transform;

namespace RoughnessScan.Views.MainView
{
    public class MainViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// Tip geometry used by every placement method: needle-to-pin offsets, stroke length, tip
        /// normal and scan vectors, angle tolerance and self-centering depth. It starts as a new
        /// SensorTipInfo and is filled by copyFrom in readFromCommand. Boundary math that runs
        /// before that call therefore sees whatever values a new SensorTipInfo holds.
        /// </summary>
        public readonly SensorTipInfo sensorTipInfo = new SensorTipInfo();
        public readonly List<string> ExistingCommmandsId = new List<string>();

        #region MainWindow Reference

        public MainView MainWindow { get; set; }

        #endregion

        #region OwnerCommand Reference

        /// <summary>
        /// The command this view model edits. readFromCommand copies from it and saveToCommand
        /// writes to it. It also supplies the help manager, the sensor used by roundBoundaryItems,
        /// the tolerance angles and the DrawManager target in drawBoundaryObjects.
        /// </summary>
        public CytaVik.CustomCommands.RoughnessScan OwnerCommand { get; }

        #endregion

        #region Variables

        /// <summary>
        /// Re-entrancy guard shared by all methods that rewrite boundary items. They set it before
        /// touching items, and BoundaryItem_PropertyChanged returns at once while it is true.
        /// Notifications caused by those writes therefore do not start a second round of updates.
        /// </summary>
        public bool locked = false;
        /// <summary>
        /// Snap threshold in degrees, used by getSnappedVector in CWS mode. A direction within 22.5
        /// degrees of the local X or Y axis is pulled onto that axis.
        /// </summary>
        public const double snapAngle = 22.5;

        #region Properties

        public string ID
        {
            get => Get<string>();
            set
            {
                // Stored upper-cased, so "scan_1" becomes "SCAN_1". Null stays null because of the
                // ?. call.
                value = value?.ToUpper();
                Set(value);
            }
        }

        /// <summary>
        /// Setting the probe mode does not rebuild BoundaryPoints by itself. The SurfaceType setter
        /// and readFromCommand read it later to decide whether a support item belongs in the list.
        /// </summary>
        public UserInterfaceModeEnum ProbeMode
        {
            get => Get<UserInterfaceModeEnum>();
            set
            {
                Set(value);
                RaisePropertyChanged(nameof(ProbeMode));
            }
        }

        /// <summary>
        /// Changing the surface type discards the current boundary items and starts again with
        /// zeroed ones, resetting offset and diameter as well.
        /// </summary>
        public SurfaceTypeEnum SurfaceType
        {
            get => Get<SurfaceTypeEnum>();
            set
            {
                // Everything below runs only when Set reports a change, so assigning the current
                // surface type again keeps the existing points.
                if (Set(value))
                {
                    // Fresh items with zero point and zero vector. A small hole's support item is
                    // marked as a center point and a plane's as a surface point.
                    var supportPointItem = new VectorPoint(new Point3(), new Point3(),
                        BoundaryItemTypeEnum.SupportPoint,
                        value == SurfaceTypeEnum.SmallHole ? PointTypeEnum.CenterPoint : PointTypeEnum.SurfacePoint,
                        true);
                    var directionPointItem = new VectorPoint(new Point3(), new Point3(),
                        BoundaryItemTypeEnum.DirectionPoint, PointTypeEnum.SurfacePoint, true);
                    var startPointItem = new VectorPoint(new Point3(), new Point3(), BoundaryItemTypeEnum.StartPoint,
                        PointTypeEnum.SurfacePoint, true);
                    // Subscribing before the items enter the list lets later user edits reach
                    // BoundaryItem_PropertyChanged and propagate to the other items.
                    supportPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
                    directionPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
                    startPointItem.PropertyChanged += BoundaryItem_PropertyChanged;

                    // Insertion order fixes the indices used everywhere else. Plane gives start 0,
                    // direction 1 and support 2; SmallHole gives support 0, direction 1 and start
                    // 2, matching the three index properties. Outside BMT mode no support item is
                    // added, so the list has two entries.
                    BoundaryPoints.Clear();
                    switch (value)
                    {
                        case SurfaceTypeEnum.Plane:
                            BoundaryPoints.Add(startPointItem);
                            BoundaryPoints.Add(directionPointItem);
                            if (ProbeMode == UserInterfaceModeEnum.BMT)
                                BoundaryPoints.Add(supportPointItem);
                            // Plane defaults to auto wrist and small hole turns it off.
                            // ExecutionControl must already exist; the constructor creates it
                            // before readFromCommand sets SurfaceType.
                            ExecutionControl.AutoWrist = true;
                            break;
                        case SurfaceTypeEnum.SmallHole:
                            if (ProbeMode == UserInterfaceModeEnum.BMT)
                                BoundaryPoints.Add(supportPointItem);
                            BoundaryPoints.Add(directionPointItem);
                            BoundaryPoints.Add(startPointItem);
                            ExecutionControl.AutoWrist = false;
                            break;
                        default:
                            throw new ArgumentOutOfRangeException(nameof(value), value, null);
                    }

                    // The scan line gets a fresh zero vector. Zeroing offset and diameter runs
                    // their setters, which may recompute the new zeroed items. The explicit
                    // RaisePropertyChanged then tells bindings the content was replaced, although
                    // the collection instance is the same.
                    ScanLineVector = new VectorPoint(new Point3(), new Point3(), BoundaryItemTypeEnum.ScanLineVector, PointTypeEnum.SurfacePoint, true);
                    StartPointOffset = 0;
                    SmallHoleDiameter = 0;
                    RaisePropertyChanged(nameof(BoundaryPoints));
                    // Selection returns to the first row before the reset boundaries are drawn.
                    BoundaryPointSelectedIndex = 0;
                    drawBoundaryObjects();
                }
            }
        }

        /// <summary>
        /// Bound list of boundary items, ordered as SupportPointIndex, DirectionPointIndex and
        /// StartPointIndex describe. The update methods mostly replace entries with updated clones
        /// rather than editing them. The constructor creates it empty, and the SurfaceType setter
        /// and readFromCommand clear and refill it.
        /// </summary>
        public ObservableCollection<VectorPoint> BoundaryPoints
        {
            get => Get<ObservableCollection<VectorPoint>>();
            set => Set(value);
        }

        /// <summary>
        /// Scan direction of the measurement; only its vector is used. The update methods change it
        /// through copyVector instead of replacing the object, except where SurfaceType and
        /// readFromCommand build a new one.
        /// </summary>
        public VectorPoint ScanLineVector
        {
            get => Get<VectorPoint>();
            set => Set(value);
        }

        /// <summary>
        /// Working roughness values shown to the user. They are filled from a selected standard row
        /// or from the command, and written back by saveToCommand with unit scaling.
        /// </summary>
        public RoughnessSetting RoughnessMeasurementSetting
        {
            get => Get<RoughnessSetting>();
            set => Set(value);
        }

        public ExecutionControl ExecutionControl
        {
            get => Get<ExecutionControl>();
            set => Set(value);
        }

        /// <summary>
        /// Extra distance for the start point. On planes it is added to needle-to-pin offset 1
        /// along the scan direction. In small holes it is subtracted from the start point's depth
        /// below the support point.
        /// </summary>
        public double StartPointOffset
        {
            get => Get<double>();
            set
            {
                if (Set(value))
                {
                    // With fewer than three items, as when no support item exists, the value is
                    // only stored. Otherwise the start point is recomputed (for holes also the
                    // direction point) and the boundaries are redrawn.
                    if (BoundaryPoints.Count < 3) return;
                    // Holds the guard while the update method replaces items, so their
                    // notifications are ignored.
                    locked = true;
                    switch (SurfaceType)
                    {
                        case SurfaceTypeEnum.Plane:
                            updateBoundaryItemsOnPlane(BoundaryItemTypeEnum.StartPointOffset);
                            break;
                        case SurfaceTypeEnum.SmallHole:
                            updateBoundaryItemsOnSmallHole(BoundaryItemTypeEnum.StartPointOffset);
                            break;
                        default:
                            throw new ArgumentOutOfRangeException();
                    }

                    drawBoundaryObjects();
                    locked = false;
                }
            }
        }

        /// <summary>
        /// Hole diameter. Half of it is the radial distance from the support point at which the
        /// direction and start points are placed.
        /// </summary>
        public double SmallHoleDiameter
        {
            get => Get<double>();
            set
            {
                if (Set(value))
                {
                    // Only small-hole surfaces with all three items react; for a plane the value
                    // is just stored.
                    if (BoundaryPoints.Count < 3) return;
                    if (SurfaceType != SurfaceTypeEnum.SmallHole) return;
                    locked = true;
                    updateBoundaryItemsOnSmallHole(BoundaryItemTypeEnum.HoleDiameter);
                    locked = false;
                    drawBoundaryObjects();
                }
            }
        }

        public int BoundaryPointSelectedIndex
        {
            get => Get<int>();
            set => Set(value);
        }

        /// <summary>
        /// Index lookups that match the insertion order used by SurfaceType and readFromCommand.
        /// For Plane, support is 2 and start is 0; for SmallHole, support is 0 and start is 2;
        /// direction is always 1.
        /// </summary>
        public int SupportPointIndex => SurfaceType == SurfaceTypeEnum.Plane ? 2 : 0;
        public int DirectionPointIndex => 1;
        public int StartPointIndex => SurfaceType == SurfaceTypeEnum.Plane ? 0 : 2;

        /// <summary>
        /// Switching the display mode converts the three stored items in place between Cartesian
        /// and polar form. ScanLineVector is not converted.
        /// </summary>
        public bool UseCartCoordinates
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    // Null or short lists are skipped. This is what happens when the constructor
                    // sets the flag before any items exist.
                    if (BoundaryPoints == null || BoundaryPoints.Count < 3) return;
                    // Conversions run under the guard so the items' notifications do not trigger
                    // re-placement.
                    locked = true;
                    if (value)
                    {
                        BoundaryPoints[SupportPointIndex].convertToCartesian();
                        BoundaryPoints[DirectionPointIndex].convertToCartesian();
                        BoundaryPoints[StartPointIndex].convertToCartesian();
                    } else
                    {
                        BoundaryPoints[SupportPointIndex].convertToPolar();
                        BoundaryPoints[DirectionPointIndex].convertToPolar();
                        BoundaryPoints[StartPointIndex].convertToPolar();
                    }

                    locked = false;
                }
            }
        }

        public bool IsInUnitInch
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool SnapOn
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool ClearPlaneModeEnabled
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// Standards table built in the constructor for ISO 4288. readFromCommand takes the
        /// parameter set for the program's unit system from it.
        /// </summary>
        public RoughnessStandard LookupTable
        {
            get => Get<RoughnessStandard>();
            set => Set(value);
        }

        public RoughnessParameterSet ParameterSet
        {
            get => Get<RoughnessParameterSet>();
            set => Set(value);
        }

        public List<RoughnessSetting> RoughnessSettingsList
        {
            get => Get<List<RoughnessSetting>>();
            set => Set(value);
        }

        /// <summary>
        /// Choosing a standard row copies its values into RoughnessMeasurementSetting. Clearing the
        /// selection restores the values stored on the command instead.
        /// </summary>
        public RoughnessSetting SelectedRoughnessSetting
        {
            get => Get<RoughnessSetting>();
            set
            {
                if (!Set(value)) return;
                if (value != null)
                {
                    RoughnessMeasurementSetting.copyFrom(value);
                } else
                {
                    RoughnessMeasurementSetting.LambdaC = OwnerCommand.LambdaC;
                    // LambdaS and PointDistance from the command are multiplied by 1,000,000 in
                    // inch programs and by 1,000 otherwise. saveToCommand multiplies by 0.000001
                    // or 0.001, so a metric value of 0.0025 shows as 2.5 and is saved as 0.0025
                    // again.
                    RoughnessMeasurementSetting.LambdaS = IsInUnitInch ? OwnerCommand.LambdaS * 1000000 : OwnerCommand.LambdaS * 1000;
                    RoughnessMeasurementSetting.Ln = OwnerCommand.Ln;
                    RoughnessMeasurementSetting.Lt = OwnerCommand.Lt;
                    RoughnessMeasurementSetting.PointDistance = IsInUnitInch ? OwnerCommand.PointDistance * 1000000 : OwnerCommand.PointDistance * 1000;
                    RoughnessMeasurementSetting.NumberOfSections = OwnerCommand.NumberOfSections;
                    RoughnessMeasurementSetting.PreTravel = OwnerCommand.PreTravel;
                    RoughnessMeasurementSetting.PostTravel = OwnerCommand.PostTravel;
                    // The sync flag is derived: it is true only when the command's pre and post
                    // travel are equal.
                    RoughnessMeasurementSetting.SyncPreAndPostTravel = OwnerCommand.PostTravel == OwnerCommand.PreTravel;
                }
            }
        }

        /// <summary>
        /// Turning custom settings off restores the selected standard row, or the command's values
        /// when no row is selected. Turning it on leaves the current values in place for editing.
        /// </summary>
        public bool UseCustomRoughnessSetting
        {
            get => Get<bool>();
            set
            {
                if (!Set(value)) return;
                // A true value, or a setting object that does not exist yet, ends the setter here
                // without copying anything.
                if (value || RoughnessMeasurementSetting == null) return;
                if (SelectedRoughnessSetting != null)
                {
                    RoughnessMeasurementSetting.copyFrom(SelectedRoughnessSetting);
                } else
                {
                    RoughnessMeasurementSetting.LambdaC = OwnerCommand.LambdaC;
                    RoughnessMeasurementSetting.LambdaS = IsInUnitInch ? OwnerCommand.LambdaS * 1000000 : OwnerCommand.LambdaS * 1000;
                    RoughnessMeasurementSetting.Ln = OwnerCommand.Ln;
                    RoughnessMeasurementSetting.Lt = OwnerCommand.Lt;
                    RoughnessMeasurementSetting.PointDistance = IsInUnitInch ? OwnerCommand.PointDistance * 1000000 : OwnerCommand.PointDistance * 1000;
                    RoughnessMeasurementSetting.NumberOfSections = OwnerCommand.NumberOfSections;
                    RoughnessMeasurementSetting.PreTravel = OwnerCommand.PreTravel;
                    RoughnessMeasurementSetting.PostTravel = OwnerCommand.PostTravel;
                    RoughnessMeasurementSetting.SyncPreAndPostTravel = OwnerCommand.PostTravel == OwnerCommand.PreTravel;
                }
            }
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

        /// <summary>
        /// Choices are copied from the sensor tip info in readFromCommand, as a new collection.
        /// </summary>
        public ObservableCollection<int> FrequencyOptions
        {
            get => Get<ObservableCollection<int>>();
            set => Set(value);
        }

        public int Frequency
        {
            get => Get<int>();
            set => Set(value);
        }

        public double ExposureTime
        {
            get => Get<double>();
            set => Set(value);
        }

        public bool AutoIntensity
        {
            get => Get<bool>();
            set => Set(value);
        }

        public double Intensity
        {
            get => Get<double>();
            set => Set(value);
        }

        public double IntensityFilter
        {
            get => Get<double>();
            set => Set(value);
        }

        public double Offset
        {
            get => Get<double>();
            set => Set(value);
        }
        
        public Behaviors.HelpTopicClass HelpTopic 
        { 
            get => Get<Behaviors.HelpTopicClass>();
            
            set => Set(value);
        }

        #endregion

        #endregion

        #region Commands

        public IRelayCommand TakeManualHitCommand { get; set; }

        #endregion

        #region Constructors

        /// <summary>
        /// Creates the view model for one command and loads it, in a set order. The collections and
        /// setting objects are created before readFromCommand writes into them. IsInUnitInch and
        /// LookupTable are set first because the unit scaling and the parameter-set choice in
        /// readFromCommand depend on them.
        /// </summary>
        public MainViewModel(CytaVik.CustomCommands.RoughnessScan command)
        {
            OwnerCommand = command;
            HelpTopic = new Behaviors.HelpTopicClass
            {
                Topic = 91040u,
                HelpManager = OwnerCommand.CommandManager.PartProgramManager.HelpManager
            };
            
            // Initial precision, replaced by the part program's display precision in
            // readFromCommand.
            DisplayPrecision = 6;
            TakeManualHitCommand = new TakeManualHitCommand().Wire(this);
            OwnerCommand = command;
            BoundaryPoints = new ObservableCollection<VectorPoint>();
            RoughnessMeasurementSetting = new RoughnessSetting();
            ExecutionControl = new ExecutionControl();
            ProbeMode = UserInterfaceModeEnum.BMT;
            BoundaryPointSelectedIndex = 0;
            // BoundaryPoints is still empty here, so this setter only records the mode and
            // converts nothing.
            UseCartCoordinates = true;
            SnapOn = true;
            IsInUnitInch = command.isPartProgramInUnitInch();
            LookupTable = LookupTableService.CreateLookupTable(LookupTableService.RoughnessStandardEnum.ISO_4288);
            readFromCommand();
            // Runs after the values have been loaded from the command.
            OwnerCommand.initializeRegistryKeys();
        }

        #endregion

        #region Methods

        /// <summary>
        /// Refreshes IsEdit from the command, and leaves it false when there is no command.
        /// </summary>
        public void CheckInEditMode()
        {
            IsEdit = false;
            if (OwnerCommand != null)
                IsEdit = OwnerCommand.isInEditMode();
        }

        /// <summary>
        /// Copies every setting from OwnerCommand into the view model, then rebuilds the boundary
        /// items from the command's stored support point, direction point and scan line vector.
        /// Returns without changes when there is no command. The order of the assignments matters
        /// because several setters read properties set earlier.
        /// </summary>
        public void readFromCommand()
        {
            if (OwnerCommand == null) return;

            // getProbeType is called before ProbeType is read. ProbeMode is set before SurfaceType
            // because the SurfaceType setter decides from it whether to include a support item.
            OwnerCommand.getProbeType();
            ProbeMode = OwnerCommand.ProbeType == ProbeType.BMT
                            ? UserInterfaceModeEnum.BMT
                            : UserInterfaceModeEnum.CWS;
            ExposureTime = OwnerCommand.ProbeExposureTime;
            AutoIntensity = OwnerCommand.ProbeAutoIntensity;
            IntensityFilter = OwnerCommand.ProbeIntensityFilter;
            Intensity = OwnerCommand.ProbeIntensity;
            Offset = OwnerCommand.ProbeOffset;
            // Tip data is copied before any boundary placement below. Start and wall points are
            // placed using its needle-to-pin offsets, stroke length and self-centering depth.
            sensorTipInfo.copyFrom(OwnerCommand.getSensorTipInfo());
            FrequencyOptions = new ObservableCollection<int>(sensorTipInfo.FrequencyOptions);
            Frequency = OwnerCommand.ProbeFrequency;
            DisplayPrecision = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.DisplayPrecision;
            ID = OwnerCommand.ID;
            // Outside BMT mode the surface is always a plane. Otherwise the toggle index is cast
            // to SurfaceTypeEnum, and the SurfaceType setter throws ArgumentOutOfRangeException
            // for any value other than Plane or SmallHole.
            SurfaceType = ProbeMode == UserInterfaceModeEnum.CWS
                              ? SurfaceTypeEnum.Plane
                              : (SurfaceTypeEnum)OwnerCommand.SurfaceTypeToggle.SelectedIndex;
            ClearPlaneModeEnabled = OwnerCommand.isClearPlaneOn();
            // The parameter set follows the unit system. A missing lookup table leaves it null and
            // skips the standard selection below.
            ParameterSet = IsInUnitInch
                               ? LookupTable?.ParameterSetInEnglishSystem
                               : LookupTable?.ParameterSetInMetricSystem;
            // Only a stored index inside the row range selects a row. The -1 that saveToCommand
            // writes when nothing was selected leaves the selection unchanged.
            if (ParameterSet != null && OwnerCommand.SelectedIndexOfStandard >= 0 &&
                OwnerCommand.SelectedIndexOfStandard < ParameterSet.RoughnessSettings.Count)
                SelectedRoughnessSetting = ParameterSet.RoughnessSettings[OwnerCommand.SelectedIndexOfStandard];
            // The setter returns early when this is true, so the command's custom values are
            // loaded explicitly below. They use the same scaling as the SelectedRoughnessSetting
            // setter.
            UseCustomRoughnessSetting = OwnerCommand.UseCustomRoughnessSetting;
            if (UseCustomRoughnessSetting)
            {
                RoughnessMeasurementSetting.LambdaC = OwnerCommand.LambdaC;
                RoughnessMeasurementSetting.LambdaS = IsInUnitInch ? OwnerCommand.LambdaS * 1000000 : OwnerCommand.LambdaS * 1000;
                RoughnessMeasurementSetting.Ln = OwnerCommand.Ln;
                RoughnessMeasurementSetting.Lt = OwnerCommand.Lt;
                RoughnessMeasurementSetting.PointDistance = IsInUnitInch ? OwnerCommand.PointDistance * 1000000 : OwnerCommand.PointDistance * 1000;
                RoughnessMeasurementSetting.NumberOfSections = OwnerCommand.NumberOfSections;
                RoughnessMeasurementSetting.PreTravel = OwnerCommand.PreTravel;
                RoughnessMeasurementSetting.PostTravel = OwnerCommand.PostTravel;
            }

            // Execution options are copied one by one from the command into the existing
            // ExecutionControl.
            ExecutionControl.AvoidanceMove = OwnerCommand.AvoidanceMove;
            ExecutionControl.AvoidanceMoveDistance = OwnerCommand.AvoidanceMoveDistance;
            // Clearance plane use needs both the mode to be available and the command flag. Auto
            // wrist is forced off outside BMT mode.
            ExecutionControl.UseClearancePlane = ClearPlaneModeEnabled && OwnerCommand.UseClearancePlane;
            ExecutionControl.ScanSpeed = OwnerCommand.ScanSpeed;
            ExecutionControl.PointDensity = OwnerCommand.PointDensity;
            ExecutionControl.AutoWrist = ProbeMode == UserInterfaceModeEnum.BMT ? OwnerCommand.AutoWrist : false;
            // Deflection distance is converted with ConvertFromInchToMm in inch programs, and
            // saveToCommand converts it back with ConvertFromMmToInch.
            ExecutionControl.OffsetDistance = IsInUnitInch ? RoughnessMath.ConvertFromInchToMm(OwnerCommand.DeflectionDistance) : OwnerCommand.DeflectionDistance;
            UseCartCoordinates = OwnerCommand.UseCartCoordinates;
            SnapOn = OwnerCommand.SnapOn;
            // These setters may recompute the current items. The list is cleared right after and
            // rebuilt from the command, so only the rebuilt items remain.
            StartPointOffset = OwnerCommand.StartPointOffset;
            SmallHoleDiameter = OwnerCommand.SmallHoleDiameter;
            BoundaryPoints.Clear();
            // Points and vectors are cloned, so editing the items does not reach the command's
            // stored values before saveToCommand.
            var supportPointItem = new VectorPoint(
                OwnerCommand.SupportPoint.Clone() as Point3,
                OwnerCommand.SupportPointVector.Clone() as Point3, BoundaryItemTypeEnum.SupportPoint,
                SurfaceType == SurfaceTypeEnum.Plane ? PointTypeEnum.SurfacePoint : PointTypeEnum.CenterPoint, true);
            var directionPointItem = new VectorPoint(
                OwnerCommand.DirectionPoint.Clone() as Point3,
                OwnerCommand.DirectionPointVector.Clone() as Point3,
                BoundaryItemTypeEnum.DirectionPoint, PointTypeEnum.SurfacePoint, true);
            ScanLineVector = new VectorPoint(new Point3(),
                OwnerCommand.ScanLineVector.Clone() as Point3,
                BoundaryItemTypeEnum.ScanLineVector, PointTypeEnum.SurfacePoint, true);
            // The start item defaults to a copy of the command's support point. SmallHole always
            // replaces it below and Plane only in BMT mode. In CWS mode saveToCommand stores the
            // start point in those support fields, so it round-trips here.
            var startPointItem = new VectorPoint(
                OwnerCommand.SupportPoint.Clone() as Point3,
                OwnerCommand.SupportPointVector.Clone() as Point3,
                BoundaryItemTypeEnum.StartPoint, PointTypeEnum.SurfacePoint, true);
            // Local frame at the support point, built from the support vector. Rotate then turns
            // its X axis toward the scan line (plane) or toward the direction point (hole), so
            // local X values below are distances along that direction.
            var supportToDirectionTransform = new Transform(OwnerCommand.SupportPointVector,
                OwnerCommand.SupportPoint, Transform.WorkPlanes.XY);
            switch (SurfaceType)
            {
                case SurfaceTypeEnum.Plane:
                    supportToDirectionTransform.Rotate(OwnerCommand.ScanLineVector, Transform.WorkPlanes.XY);
                    // The start point lies ahead of the support point, at local X = needle-to-pin
                    // offset 1 + StartPointOffset and local Y = offset 2. With offset 1 = 10,
                    // StartPointOffset = 2 and offset 2 = 3, local (12, 3, 0) is mapped back to
                    // world coordinates.
                    if (ProbeMode == UserInterfaceModeEnum.BMT)
                        startPointItem = new VectorPoint(
                            supportToDirectionTransform.TransformPointBack(new Point3(sensorTipInfo.SensorNeedleToPinOffset1 + OwnerCommand.StartPointOffset, sensorTipInfo.SensorNeedleToPinOffset2, 0)),
                            OwnerCommand.SupportPointVector.Clone() as Point3,
                            BoundaryItemTypeEnum.StartPoint, PointTypeEnum.SurfacePoint, true);
                    break;
                case SurfaceTypeEnum.SmallHole:
                    // For holes the in-plane direction runs from the support (center) point to the
                    // direction point on the wall.
                    Point3 startPointVector = directionPointItem.getPoint() - supportPointItem.getPoint();
                    startPointVector.Normalize();
                    supportToDirectionTransform.Rotate(startPointVector, Transform.WorkPlanes.XY);
                    // The start point sits at radius D/2 and below the origin by self-centering
                    // depth + stroke length - StartPointOffset. D = 4, depth 1, stroke 5 and
                    // offset 0.5 give local (2, 0, -5.5). Its vector is local -X mapped back,
                    // pointing toward the support axis.
                    startPointItem = new VectorPoint(supportToDirectionTransform.TransformPointBack(new Point3(OwnerCommand.SmallHoleDiameter / 2, 0, -1 * (sensorTipInfo.calculateSelfCenteringDepth(OwnerCommand.SmallHoleDiameter) + sensorTipInfo.SensorStrokeLength - OwnerCommand.StartPointOffset))), supportToDirectionTransform.TransformPointBack(Transform.TransformOptions.Rotation, new Point3(-1, 0, 0)), BoundaryItemTypeEnum.StartPoint, PointTypeEnum.SurfacePoint, true);
                    break;
                default:
                    throw new ArgumentOutOfRangeException();
            }

            // Items are built in Cartesian form and converted only when the view shows polar
            // values.
            if (!UseCartCoordinates)
            {
                supportPointItem.convertToPolar();
                directionPointItem.convertToPolar();
                startPointItem.convertToPolar();
            }

            // Outside BMT mode the support item is still built and used for the geometry above,
            // but it is neither subscribed nor added to the list.
            if (ProbeMode == UserInterfaceModeEnum.BMT)
                supportPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            directionPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            startPointItem.PropertyChanged += BoundaryItem_PropertyChanged;

            // Same insertion order as the SurfaceType setter, so the index properties stay valid.
            if (SurfaceType == SurfaceTypeEnum.Plane)
            {
                BoundaryPoints.Add(startPointItem);
                BoundaryPoints.Add(directionPointItem);
                if (ProbeMode == UserInterfaceModeEnum.BMT)
                    BoundaryPoints.Add(supportPointItem);
            } else
            {
                if (ProbeMode == UserInterfaceModeEnum.BMT)
                    BoundaryPoints.Add(supportPointItem);
                BoundaryPoints.Add(directionPointItem);
                BoundaryPoints.Add(startPointItem);
            }

            BoundaryPointSelectedIndex = 0;


            // The standards dropdown lists the rows of the same unit system as ParameterSet.
            if (LookupTable != null)
                RoughnessSettingsList = IsInUnitInch
                                            ? LookupTable.ParameterSetInEnglishSystem.RoughnessSettings
                                            : LookupTable.ParameterSetInMetricSystem.RoughnessSettings;
        }

        /// <summary>
        /// Writes the view model back into OwnerCommand. Boundary items are cloned and converted to
        /// Cartesian before their points and vectors are read, so saving does not change what the
        /// view shows. Vectors are normalized after they are stored on the command. ParameterSet
        /// must be set, since IndexOf is called on it.
        /// </summary>
        public void saveToCommand()
        {
            if (OwnerCommand == null)
                return;

            OwnerCommand.ID = ID;
            // Stores the enum's numeric value as the toggle index, the inverse of the cast in
            // readFromCommand.
            OwnerCommand.SurfaceTypeToggle.SelectedIndex = (int)SurfaceType;
            // IndexOf yields -1 when no row is selected or the row is not in the set, and
            // readFromCommand ignores -1.
            OwnerCommand.SelectedIndexOfStandard = ParameterSet.RoughnessSettings.IndexOf(SelectedRoughnessSetting);
            OwnerCommand.UseCustomRoughnessSetting = UseCustomRoughnessSetting;
            OwnerCommand.LambdaC = RoughnessMeasurementSetting.LambdaC;
            // Inverse of the read-time scaling: 2.5 in a metric program becomes 0.0025, and 2,500
            // in an inch program becomes 0.0025.
            OwnerCommand.LambdaS = IsInUnitInch ? RoughnessMeasurementSetting.LambdaS * 0.000001 : RoughnessMeasurementSetting.LambdaS * 0.001;
            OwnerCommand.Ln = RoughnessMeasurementSetting.Ln;
            OwnerCommand.Lt = RoughnessMeasurementSetting.Lt;
            OwnerCommand.PointDistance = IsInUnitInch ? RoughnessMeasurementSetting.PointDistance * 0.000001 : RoughnessMeasurementSetting.PointDistance * 0.001;
            OwnerCommand.NumberOfSections = RoughnessMeasurementSetting.NumberOfSections;
            OwnerCommand.PreTravel = RoughnessMeasurementSetting.PreTravel;
            OwnerCommand.PostTravel = RoughnessMeasurementSetting.PostTravel;
            OwnerCommand.AvoidanceMove = ExecutionControl.AvoidanceMove;
            OwnerCommand.AvoidanceMoveDistance = ExecutionControl.AvoidanceMoveDistance;
            OwnerCommand.UseClearancePlane = ExecutionControl.UseClearancePlane;
            OwnerCommand.ScanSpeed = ExecutionControl.ScanSpeed;
            OwnerCommand.PointDensity = ExecutionControl.PointDensity;
            OwnerCommand.AutoWrist = ExecutionControl.AutoWrist;
            OwnerCommand.DeflectionDistance = IsInUnitInch ? RoughnessMath.ConvertFromMmToInch(ExecutionControl.OffsetDistance) : ExecutionControl.OffsetDistance;
            OwnerCommand.StartPointOffset = StartPointOffset;
            OwnerCommand.SmallHoleDiameter = SmallHoleDiameter;
            OwnerCommand.ProbeFrequency = Frequency;
            OwnerCommand.ProbeExposureTime = ExposureTime;
            OwnerCommand.ProbeAutoIntensity = AutoIntensity;
            OwnerCommand.ProbeIntensityFilter = IntensityFilter;
            OwnerCommand.ProbeIntensity = Intensity;
            OwnerCommand.ProbeOffset = Offset;
            // In BMT mode the support item is saved. In CWS mode there is no support item, so the
            // start item goes into the command's support point fields, which readFromCommand uses
            // as the start point.
            if (ProbeMode == UserInterfaceModeEnum.BMT)
            {
                VectorPoint supportPointItem = (VectorPoint) BoundaryPoints[SupportPointIndex].Clone();
                supportPointItem.convertToCartesian();
                OwnerCommand.SupportPoint = supportPointItem.getPoint() as Point3;
                OwnerCommand.SupportPointVector = supportPointItem.getVector() as Point3;
                OwnerCommand.SupportPointVector.Normalize();
            } else if (ProbeMode == UserInterfaceModeEnum.CWS)
            {
                VectorPoint startPointItem = (VectorPoint) BoundaryPoints[StartPointIndex].Clone();
                startPointItem.convertToCartesian();
                OwnerCommand.SupportPoint = startPointItem.getPoint() as Point3;
                OwnerCommand.SupportPointVector = startPointItem.getVector() as Point3;
                OwnerCommand.SupportPointVector.Normalize();
            }

            // The direction item is at index 1 in both layouts and exists in both modes.
            VectorPoint directionPointItem = (VectorPoint) BoundaryPoints[DirectionPointIndex].Clone();
            directionPointItem.convertToCartesian();
            OwnerCommand.DirectionPoint = directionPointItem.getPoint() as Point3;
            OwnerCommand.DirectionPointVector = directionPointItem.getVector() as Point3;
            OwnerCommand.DirectionPointVector.Normalize();
            // Only the scan line's vector is saved; its point is not used.
            OwnerCommand.ScanLineVector = ScanLineVector.getVector() as Point3;
            OwnerCommand.ScanLineVector.Normalize();
            OwnerCommand.UseCartCoordinates = UseCartCoordinates;
            OwnerCommand.SnapOn = SnapOn;
            // The mode is stored as 0 for BMT and 1 otherwise.
            OwnerCommand.ProbeMode = ProbeMode == UserInterfaceModeEnum.BMT ? 0 : 1;
        }

        /// <summary>
        /// Snaps a world direction to an axis of the local frame whose normal is planeVector, and
        /// returns the snapped world vector or null. BMT mode always snaps to the closest axis. CWS
        /// mode snaps only within snapAngle of local X or Y, in either sign; otherwise it returns
        /// null and callers keep the unsnapped direction.
        /// </summary>
        public Point3 getSnappedVector(Point3 planeVector, Point3 vector)
        {
            Point3 snappedVector = null;
            if (ProbeMode == UserInterfaceModeEnum.BMT)
            {
                // The vector is rotated into the frame, replaced by its closest axis vector and
                // rotated back. A null closest axis makes the method return null.
                var supportToDirectionTransform = new Transform(planeVector, new Point3(), Transform.WorkPlanes.XY);
                supportToDirectionTransform.TransformPointForward(Transform.TransformOptions.Rotation, vector, out var result);
                result = result.GetClosestAxisVector();
                if (result == null) return (Point3) null;
                supportToDirectionTransform.TransformPointBack(Transform.TransformOptions.Rotation, result,
                                                               ref snappedVector);
            } else
            {
                var supportToDirectionTransform = new Transform(planeVector, new Point3(), Transform.WorkPlanes.XY);
                supportToDirectionTransform.TransformPointForward(Transform.TransformOptions.Rotation, vector, out var result);
                result.Normalize();

                var angleFromXAxis = Math.Acos(Math.Abs(result.I)) * 180 / Math.PI;
                var angleFromYAxis = Math.Acos(Math.Abs(result.J)) * 180 / Math.PI;
                if (angleFromXAxis < snapAngle || angleFromYAxis < snapAngle)
                {
                    result = result.GetClosestAxisVector();
                    if (result == null) return (Point3) null;
                    supportToDirectionTransform.TransformPointBack(Transform.TransformOptions.Rotation, result,
                                                                   ref snappedVector);
                }
            }

            // Stays null in CWS mode when the direction is not near an axis.
            return snappedVector;
        }

        /// <summary>
        /// True when every relevant item is still invalid, meaning nothing has been picked yet. BMT
        /// mode includes the support item; otherwise only the scan line, direction and start items
        /// are checked.
        /// </summary>
        public bool isInitialPick()
        {
            return ProbeMode == UserInterfaceModeEnum.BMT
                       ? ScanLineVector.isInvalid() && BoundaryPoints[SupportPointIndex].isInvalid() &&
                         BoundaryPoints[DirectionPointIndex].isInvalid() &&
                         BoundaryPoints[StartPointIndex].isInvalid()
                       : ScanLineVector.isInvalid() && BoundaryPoints[DirectionPointIndex].isInvalid() &&
                         BoundaryPoints[StartPointIndex].isInvalid();
        }

        /// <summary>
        /// Places start and direction points from the support point and the tip's own scan vector,
        /// as after a manual hit. Start is at offset 1 + StartPointOffset along the scan vector and
        /// direction at offset 1 + stroke length, both shifted by offset 2 sideways. With offset 1
        /// = 10, stroke 5 and StartPointOffset 2 they lie at local X 12 and 15. Indexes all three
        /// items, so BMT mode is assumed.
        /// </summary>
        public void manualHitBoundaryItemsOnPlane()
        {
            locked = true;
            // Each item is cloned, its vector normalized and converted to Cartesian, so the
            // transforms work on unit vectors in world coordinates. The clones get the change
            // handler because they replace the list entries.
            VectorPoint supportPointItem = (VectorPoint) BoundaryPoints[SupportPointIndex].Clone();
            supportPointItem.normalizeVector();
            supportPointItem.convertToCartesian();
            supportPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            VectorPoint directionPointItem = (VectorPoint) BoundaryPoints[DirectionPointIndex].Clone();
            directionPointItem.normalizeVector();
            directionPointItem.convertToCartesian();
            directionPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            VectorPoint startPointItem = (VectorPoint) BoundaryPoints[StartPointIndex].Clone();
            startPointItem.normalizeVector();
            startPointItem.convertToCartesian();
            startPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            Transform toolAxisToSupportVectorTransform = new Transform(supportPointItem.getVector(),
                                                                       supportPointItem.getPoint(),
                                                                       Transform.WorkPlanes.XY);
            // The scan line takes the tip scan vector, so the frame's X axis is turned toward it.
            toolAxisToSupportVectorTransform.Rotate(sensorTipInfo.TipScanVector, Transform.WorkPlanes.XY);
            if (!UseCartCoordinates)
            {
                supportPointItem.convertToPolar();
            }

            BoundaryPoints[SupportPointIndex] = supportPointItem;
            ScanLineVector.copyVector(sensorTipInfo.TipScanVector);
            startPointItem.copyPoint(toolAxisToSupportVectorTransform.TransformPointBack(new Point3(
                                                                                            sensorTipInfo
                                                                                               .SensorNeedleToPinOffset1 +
                                                                                            StartPointOffset,
                                                                                            sensorTipInfo
                                                                                               .SensorNeedleToPinOffset2,
                                                                                            0)));
            // Start and direction points share the support point's surface normal.
            startPointItem.copyVector(supportPointItem.getVector());
            if (!UseCartCoordinates)
            {
                startPointItem.convertToPolar();
            }

            BoundaryPoints[StartPointIndex] = startPointItem;
            directionPointItem.copyPoint(
                toolAxisToSupportVectorTransform.TransformPointBack(
                    new Point3(
                               sensorTipInfo.SensorNeedleToPinOffset1 + sensorTipInfo.SensorStrokeLength,
                               sensorTipInfo.SensorNeedleToPinOffset2, 0)));
            directionPointItem.copyVector(supportPointItem.getVector());
            if (!UseCartCoordinates)
            {
                directionPointItem.convertToPolar();
            }

            BoundaryPoints[DirectionPointIndex] = directionPointItem;
            locked = false;
        }

        /// <summary>
        /// Derives the other plane items from one edited item, using the tip's fixed scan vector.
        /// If the edited item's vector deviates from the tip normal by more than TipAngleTolerance
        /// degrees, only the edited item is stored. The spacing matches
        /// manualHitBoundaryItemsOnPlane, so the three items keep the same relative layout
        /// whichever one is edited.
        /// </summary>
        public void initializeBoundaryItemsOnPlane(BoundaryItemTypeEnum typeOfModifiedItem)
        {
            locked = true;
            VectorPoint supportPointItem = (VectorPoint) BoundaryPoints[SupportPointIndex].Clone();
            supportPointItem.normalizeVector();
            supportPointItem.convertToCartesian();
            supportPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            VectorPoint directionPointItem = (VectorPoint) BoundaryPoints[DirectionPointIndex].Clone();
            directionPointItem.normalizeVector();
            directionPointItem.convertToCartesian();
            directionPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            VectorPoint startPointItem = (VectorPoint) BoundaryPoints[StartPointIndex].Clone();
            startPointItem.normalizeVector();
            startPointItem.convertToCartesian();
            startPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            // Types without a rule here are accepted and change nothing.
            switch (typeOfModifiedItem)
            {
                case BoundaryItemTypeEnum.None:
                case BoundaryItemTypeEnum.ScanLineVector:
                case BoundaryItemTypeEnum.EndPoint:
                case BoundaryItemTypeEnum.StartPointOffset:
                    break;
                case BoundaryItemTypeEnum.SupportPoint:
                    Transform toolAxisToSupportVectorTransform = new Transform(supportPointItem.getVector(),
                                                                               supportPointItem.getPoint(),
                                                                               Transform.WorkPlanes.XY);
                    toolAxisToSupportVectorTransform.Rotate(sensorTipInfo.TipScanVector, Transform.WorkPlanes.XY);
                    if (!UseCartCoordinates)
                    {
                        supportPointItem.convertToPolar();
                    }

                    BoundaryPoints[SupportPointIndex] = supportPointItem;
                    // The tolerance test takes acos of the dot product in degrees. Equal unit
                    // vectors give 0; vectors 10 degrees apart give a dot of about 0.985 and pass
                    // only when TipAngleTolerance is at least 10.
                    if (RoughnessMath.ConvertFromRadToDeg(Math.Acos(sensorTipInfo.TipNormalVector.Dot(supportPointItem.getVector()))) > sensorTipInfo.TipAngleTolerance)
                        return;
                    ScanLineVector.copyVector(sensorTipInfo.TipScanVector);
                    startPointItem.copyPoint(toolAxisToSupportVectorTransform.TransformPointBack(new Point3(
                                                                                                    sensorTipInfo
                                                                                                       .SensorNeedleToPinOffset1 +
                                                                                                    StartPointOffset,
                                                                                                    sensorTipInfo
                                                                                                       .SensorNeedleToPinOffset2,
                                                                                                    0)));
                    startPointItem.copyVector(supportPointItem.getVector());
                    if (!UseCartCoordinates)
                    {
                        startPointItem.convertToPolar();
                    }

                    BoundaryPoints[StartPointIndex] = startPointItem;
                    directionPointItem.copyPoint(
                        toolAxisToSupportVectorTransform.TransformPointBack(
                            new Point3(
                                       sensorTipInfo.SensorNeedleToPinOffset1 + sensorTipInfo.SensorStrokeLength,
                                       sensorTipInfo.SensorNeedleToPinOffset2, 0)));
                    directionPointItem.copyVector(supportPointItem.getVector());
                    if (!UseCartCoordinates)
                    {
                        directionPointItem.convertToPolar();
                    }

                    BoundaryPoints[DirectionPointIndex] = directionPointItem;
                    break;
                // From the direction point the frame is turned toward the reversed tip scan
                // vector, so positive local X runs back toward the start and support points.
                case BoundaryItemTypeEnum.DirectionPoint:
                    Transform directionPointItemToSupportPointItemTransform = new Transform(
                        directionPointItem.getVector(),
                        directionPointItem.getPoint(),
                        Transform.WorkPlanes.XY);
                    directionPointItemToSupportPointItemTransform.Rotate(-1 * sensorTipInfo.TipScanVector,
                                                                         Transform.WorkPlanes.XY);
                    if (!UseCartCoordinates)
                    {
                        directionPointItem.convertToPolar();
                    }

                    BoundaryPoints[DirectionPointIndex] = directionPointItem;
                    if (RoughnessMath.ConvertFromRadToDeg(Math.Acos(sensorTipInfo.TipNormalVector.Dot(directionPointItem.getVector()))) > sensorTipInfo.TipAngleTolerance)
                        return;
                    ScanLineVector.copyVector(sensorTipInfo.TipScanVector);
                    supportPointItem.copyPoint(
                        directionPointItemToSupportPointItemTransform.TransformPointBack(
                            new Point3(
                                       sensorTipInfo.SensorNeedleToPinOffset1 + sensorTipInfo.SensorStrokeLength,
                                       sensorTipInfo.SensorNeedleToPinOffset2, 0)));
                    supportPointItem.copyVector(directionPointItem.getVector());
                    if (!UseCartCoordinates)
                    {
                        supportPointItem.convertToPolar();
                    }

                    BoundaryPoints[SupportPointIndex] = supportPointItem;
                    // Start lies stroke length - StartPointOffset behind the direction point. With
                    // stroke 5 and offset 2 that is 3, the same gap as between start (offset 1 +
                    // 2) and direction (offset 1 + 5) in the support-based layout.
                    startPointItem.copyPoint(
                        directionPointItemToSupportPointItemTransform.TransformPointBack(
                            new Point3(
                                       sensorTipInfo.SensorStrokeLength - StartPointOffset, 0, 0)));
                    startPointItem.copyVector(directionPointItem.getVector());
                    if (!UseCartCoordinates)
                    {
                        startPointItem.convertToPolar();
                    }

                    BoundaryPoints[StartPointIndex] = startPointItem;
                    break;
                // From the start point, direction lies stroke - StartPointOffset ahead. The
                // support point lies back by offset 1 + StartPointOffset with offset 2 sideways,
                // reversing the support-to-start placement.
                case BoundaryItemTypeEnum.StartPoint:
                    Transform startPointItemToSupportPointItemTransform = new Transform(startPointItem.getVector(),
                                                                                        startPointItem.getPoint(),
                                                                                        Transform.WorkPlanes.XY);
                    startPointItemToSupportPointItemTransform.Rotate(sensorTipInfo.TipScanVector,
                                                                     Transform.WorkPlanes.XY);
                    if (!UseCartCoordinates)
                    {
                        startPointItem.convertToPolar();
                    }

                    BoundaryPoints[StartPointIndex] = startPointItem;
                    if (RoughnessMath.ConvertFromRadToDeg(Math.Acos(sensorTipInfo.TipNormalVector.Dot(startPointItem.getVector()))) > sensorTipInfo.TipAngleTolerance)
                        return;
                    ScanLineVector.copyVector(sensorTipInfo.TipScanVector);
                    directionPointItem.copyPoint(
                        startPointItemToSupportPointItemTransform.TransformPointBack(
                            new Point3(
                                       sensorTipInfo.SensorStrokeLength - StartPointOffset, 0, 0)));
                    directionPointItem.copyVector(startPointItem.getVector());
                    if (!UseCartCoordinates)
                    {
                        directionPointItem.convertToPolar();
                    }

                    BoundaryPoints[DirectionPointIndex] = directionPointItem;
                    supportPointItem.copyPoint(
                        startPointItemToSupportPointItemTransform.TransformPointBack(
                            new Point3(
                                       -1 * (sensorTipInfo.SensorNeedleToPinOffset1 + StartPointOffset),
                                       -1 * sensorTipInfo.SensorNeedleToPinOffset2, 0)));
                    supportPointItem.copyVector(startPointItem.getVector());
                    if (!UseCartCoordinates)
                    {
                        startPointItem.convertToPolar();
                        supportPointItem.convertToPolar();
                    }

                    BoundaryPoints[SupportPointIndex] = supportPointItem;
                    break;
                default:
                    throw new ArgumentOutOfRangeException(nameof(typeOfModifiedItem), typeOfModifiedItem, null);
            }

            locked = false;
        }

        /// <summary>
        /// Small-hole counterpart: only an edited support point triggers derivation, and the other
        /// listed types change nothing. The support vector is checked against the tip scan vector
        /// rather than the normal, and the frame is turned toward the reversed tip normal.
        /// </summary>
        public void initializeBoundaryItemsOnSmallHole(BoundaryItemTypeEnum typeOfModifiedItem)
        {
            locked = true;
            VectorPoint supportPointItem = (VectorPoint) BoundaryPoints[SupportPointIndex].Clone();
            supportPointItem.normalizeVector();
            supportPointItem.convertToCartesian();
            supportPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            VectorPoint directionPointItem = (VectorPoint) BoundaryPoints[DirectionPointIndex].Clone();
            directionPointItem.normalizeVector();
            directionPointItem.convertToCartesian();
            directionPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            VectorPoint startPointItem = (VectorPoint) BoundaryPoints[StartPointIndex].Clone();
            startPointItem.normalizeVector();
            startPointItem.convertToCartesian();
            startPointItem.PropertyChanged += BoundaryItem_PropertyChanged;
            switch (typeOfModifiedItem)
            {
                case BoundaryItemTypeEnum.None:
                case BoundaryItemTypeEnum.DirectionPoint:
                case BoundaryItemTypeEnum.ScanLineVector:
                case BoundaryItemTypeEnum.StartPoint:
                case BoundaryItemTypeEnum.EndPoint:
                case BoundaryItemTypeEnum.StartPointOffset:
                    break;
                case BoundaryItemTypeEnum.SupportPoint:
                    Transform toolAxisToSupportVectorTransform = new Transform(supportPointItem.getVector(),
                                                                               supportPointItem.getPoint(),
                                                                               Transform.WorkPlanes.XY);
                    toolAxisToSupportVectorTransform.Rotate(-1 * sensorTipInfo.TipNormalVector,
                                                            Transform.WorkPlanes.XY);
                    if (!UseCartCoordinates)
                    {
                        supportPointItem.convertToPolar();
                    }

                    BoundaryPoints[SupportPointIndex] = supportPointItem;
                    if (RoughnessMath.ConvertFromRadToDeg(Math.Acos(sensorTipInfo.TipScanVector.Dot(supportPointItem.getVector()))) > sensorTipInfo.TipAngleTolerance)
                        return;
                    ScanLineVector.copyVector(sensorTipInfo.TipScanVector);
                    // The direction point goes on the wall at radius D/2, with the tip normal as
                    // its vector. The start point lies below it at self-centering depth + stroke
                    // length - StartPointOffset.
                    directionPointItem.copyPoint(
                        toolAxisToSupportVectorTransform.TransformPointBack(
                            new Point3(SmallHoleDiameter / 2.0, 0, 0)));
                    directionPointItem.copyVector(sensorTipInfo.TipNormalVector);
                    if (!UseCartCoordinates)
                    {
                        directionPointItem.convertToPolar();
                    }

                    BoundaryPoints[DirectionPointIndex] = directionPointItem;
                    startPointItem.copyPoint(
                        toolAxisToSupportVectorTransform.TransformPointBack(
                            new Point3(
                                       SmallHoleDiameter / 2.0, 0,
                                       -1 * (sensorTipInfo.calculateSelfCenteringDepth(SmallHoleDiameter) +
                                             sensorTipInfo.SensorStrokeLength - StartPointOffset))));
                    startPointItem.copyVector(supportPointItem.getVector());
                    if (!UseCartCoordinates)
                    {
                        startPointItem.convertToPolar();
                    }

                    BoundaryPoints[StartPointIndex] = startPointItem;
                    break;
                default:
                    throw new ArgumentOutOfRangeException(nameof(typeOfModifiedItem), typeOfModifiedItem, null);
            }

            locked = false;
        }

        public void updateBoundaryItemsOnPlaneEx(BoundaryItemTypeEnum typeOfModifiedItem, VectorPoint item = null, bool snapOn = false)
        {
        }

        /// <summary>
        /// Main propagation for planes, called by BoundaryItem_PropertyChanged with the edited item
        /// and by the StartPointOffset setter. The edited item replaces the stored one of its type,
        /// and the others are cloned from the list. BMT mode rebuilds the three-item layout around
        /// whichever item moved; the other mode handles only start and direction. Early returns
        /// store the edited item alone while its reference items are still invalid.
        /// </summary>
        public void updateBoundaryItemsOnPlane(BoundaryItemTypeEnum typeOfModifiedItem, VectorPoint item = null, bool snapOn = false)
        {
            locked = true;
            if (ProbeMode == UserInterfaceModeEnum.BMT)
            {
                VectorPoint supportItem = (VectorPoint) BoundaryPoints[SupportPointIndex].Clone();
                // Cloning the passed item leaves the caller's instance untouched. The clone
                // carries the handler and replaces the list entry.
                if (typeOfModifiedItem == BoundaryItemTypeEnum.SupportPoint && item != null)
                    supportItem = (VectorPoint) item.Clone();
                supportItem.PropertyChanged += BoundaryItem_PropertyChanged;
                supportItem.normalizeVector();
                supportItem.convertToCartesian();
                VectorPoint directionItem = (VectorPoint) BoundaryPoints[DirectionPointIndex].Clone();
                if (typeOfModifiedItem == BoundaryItemTypeEnum.DirectionPoint && item != null)
                    directionItem = (VectorPoint) item.Clone();
                directionItem.PropertyChanged += BoundaryItem_PropertyChanged;
                directionItem.normalizeVector();
                directionItem.convertToCartesian();
                VectorPoint startItem = (VectorPoint) BoundaryPoints[StartPointIndex].Clone();
                if (typeOfModifiedItem == BoundaryItemTypeEnum.StartPoint && item != null)
                    startItem = (VectorPoint) item.Clone();
                startItem.PropertyChanged += BoundaryItem_PropertyChanged;
                startItem.normalizeVector();
                startItem.convertToCartesian();

                switch (typeOfModifiedItem)
                {
                    case BoundaryItemTypeEnum.None:
                    case BoundaryItemTypeEnum.ScanLineVector:
                    case BoundaryItemTypeEnum.EndPoint:
                        break;
                    case BoundaryItemTypeEnum.SupportPoint:
                        // The direction point lies offset 2 to the side of the scan line through
                        // the support point. The support-to-direction line is therefore
                        // asin(offset 2 / distance) off the scan axis, with Normalize's return
                        // value as the divisor. Offset 2 = 3 and a value of 15 give asin(0.2),
                        // about 11.5 degrees.
                        Point3 directionToSupportVector = directionItem.getPoint() - supportItem.getPoint();
                        double angle = RoughnessMath.ConvertFromRadToDeg(Math.Asin(sensorTipInfo.SensorNeedleToPinOffset2 / directionToSupportVector.Normalize()));
                        Transform toolAxisToSupportVectorTransform = new Transform(supportItem.getVector(),
                                                                                   supportItem.getPoint(),
                                                                                   Transform.WorkPlanes.XY);
                        // The frame is turned toward the direction point and then back by that
                        // angle, leaving its X axis on the scan line. Local X mapped back becomes
                        // the new scan line vector.
                        toolAxisToSupportVectorTransform.Rotate(directionToSupportVector, Transform.WorkPlanes.XY);
                        toolAxisToSupportVectorTransform.Rotate(-1 * angle, Transform.WorkPlanes.XY);
                        directionToSupportVector = toolAxisToSupportVectorTransform.TransformPointBack(
                            Transform.TransformOptions.Rotation, new Point3(1, 0, 0));
                        if (!UseCartCoordinates)
                        {
                            supportItem.convertToPolar();
                        }

                        BoundaryPoints[SupportPointIndex] = supportItem;
                        // With no scan line and no direction point yet, only the support point is
                        // stored.
                        if (ScanLineVector.isInvalid() && directionItem.isInvalid())
                            return;
                        startItem.copyPoint(
                            toolAxisToSupportVectorTransform.TransformPointBack(
                                new Point3(
                                           sensorTipInfo.SensorNeedleToPinOffset1 + StartPointOffset,
                                           sensorTipInfo.SensorNeedleToPinOffset2, 0)));
                        startItem.copyVector(supportItem.getVector());
                        if (!UseCartCoordinates)
                        {
                            startItem.convertToPolar();
                        }

                        BoundaryPoints[StartPointIndex] = startItem;
                        // The list's direction item takes the start item's vector in place, while
                        // the guard suppresses its notification.
                        BoundaryPoints[DirectionPointIndex].copyVector(BoundaryPoints[StartPointIndex]);
                        ScanLineVector.copyVector(directionToSupportVector);
                        break;
                    case BoundaryItemTypeEnum.DirectionPoint:
                        // Three cases. If neither start nor support is picked, only the direction
                        // is stored. If support is picked but start is not, the start is derived
                        // from the support. If start is picked, it becomes the reference for both
                        // other items.
                        if (startItem.isInvalid() && supportItem.isInvalid())
                        {
                            if (!UseCartCoordinates)
                            {
                                directionItem.convertToPolar();
                            }

                            BoundaryPoints[DirectionPointIndex] = directionItem;
                            return;
                        } else if (startItem.isInvalid())
                        {
                            directionToSupportVector = directionItem.getPoint() - supportItem.getPoint();
                            angle = RoughnessMath.ConvertFromRadToDeg(
                                Math.Asin(sensorTipInfo.SensorNeedleToPinOffset2 /
                                          directionToSupportVector.Normalize()));
                            toolAxisToSupportVectorTransform = new Transform(supportItem.getVector(),
                                                                             supportItem.getPoint(), Transform.WorkPlanes.XY);
                            toolAxisToSupportVectorTransform.Rotate(directionToSupportVector,
                                                                    Transform.WorkPlanes.XY);
                            toolAxisToSupportVectorTransform.Rotate(-1 * angle, Transform.WorkPlanes.XY);
                            directionToSupportVector = toolAxisToSupportVectorTransform.TransformPointBack(
                                Transform.TransformOptions.Rotation, new Point3(1, 0, 0));

                            // snapOn comes from the caller. BoundaryItem_PropertyChanged passes no
                            // value, so the default false applies to handler-driven edits.
                            if (snapOn)
                            {
                                directionToSupportVector =
                                    getSnappedVector(supportItem.getVector(), directionToSupportVector);
                                if (directionToSupportVector != null)
                                {
                                    // Snapping keeps the distance along the scan axis. The
                                    // direction point's local X in the unsnapped frame becomes its
                                    // X in the snapped frame, with Y = offset 2.
                                    var distance = Math.Abs(
                                        toolAxisToSupportVectorTransform.TransformPointForward(directionItem.getPoint()).X);
                                    toolAxisToSupportVectorTransform.Rotate(directionToSupportVector, Transform.WorkPlanes.XY);
                                    directionItem.copyPoint(
                                        toolAxisToSupportVectorTransform.TransformPointBack(
                                            new Point3(
                                                       distance, sensorTipInfo.SensorNeedleToPinOffset2, 0)));
                                    directionItem.copyVector(supportItem.getVector());
                                }
                            }

                            if (!UseCartCoordinates)
                            {
                                directionItem.convertToPolar();
                            }

                            BoundaryPoints[DirectionPointIndex] = directionItem;
                            startItem.copyPoint(
                                toolAxisToSupportVectorTransform.TransformPointBack(
                                    new Point3(
                                               sensorTipInfo.SensorNeedleToPinOffset1 + StartPointOffset,
                                               sensorTipInfo.SensorNeedleToPinOffset2, 0)));
                            startItem.copyVector(supportItem.getVector());
                            if (!UseCartCoordinates)
                            {
                                startItem.convertToPolar();
                                directionItem.convertToPolar();
                            }

                            BoundaryPoints[StartPointIndex] = startItem;
                            ScanLineVector.copyVector(directionToSupportVector);
                        } else
                        {
                            // With a valid start point, the scan direction is simply start to
                            // direction, with no sideways correction.
                            directionToSupportVector = directionItem.getPoint() - startItem.getPoint();
                            directionToSupportVector.Normalize();
                            toolAxisToSupportVectorTransform = new Transform(startItem.getVector(),
                                                                             startItem.getPoint(), Transform.WorkPlanes.XY);
                            toolAxisToSupportVectorTransform.Rotate(directionToSupportVector,
                                                                    Transform.WorkPlanes.XY);
                            if (snapOn)
                            {
                                directionToSupportVector =
                                    getSnappedVector(startItem.getVector(), directionToSupportVector);
                                if (directionToSupportVector != null)
                                {
                                    var distance = Math.Abs(
                                        toolAxisToSupportVectorTransform.TransformPointForward(directionItem.getPoint()).X);
                                    toolAxisToSupportVectorTransform.Rotate(directionToSupportVector, Transform.WorkPlanes.XY);
                                    directionItem.copyPoint(
                                        toolAxisToSupportVectorTransform.TransformPointBack(
                                            new Point3(
                                                       distance, 0, 0)));
                                    directionItem.copyVector(startItem.getVector());
                                }
                            }

                            if (!UseCartCoordinates)
                            {
                                directionItem.convertToPolar();
                            }

                            BoundaryPoints[DirectionPointIndex] = directionItem;
                            // The support point is rebuilt behind the start, reversing the
                            // support-to-start offsets.
                            supportItem.copyPoint(
                                toolAxisToSupportVectorTransform.TransformPointBack(
                                    new Point3(
                                               -1 * (sensorTipInfo.SensorNeedleToPinOffset1 + StartPointOffset),
                                               -1 * sensorTipInfo.SensorNeedleToPinOffset2, 0)));
                            supportItem.copyVector(startItem.getVector());
                            if (!UseCartCoordinates)
                            {
                                supportItem.convertToPolar();
                                directionItem.convertToPolar();
                            }

                            BoundaryPoints[SupportPointIndex] = supportItem;
                            ScanLineVector.copyVector(directionToSupportVector);
                        }

                        break;
                    // Moving the start keeps the direction point in place and uses the
                    // start-to-direction line as the new scan direction. The support point is
                    // rebuilt behind the start.
                    case BoundaryItemTypeEnum.StartPoint:
                        Point3 startPointVector = directionItem.getPoint() - startItem.getPoint();
                        startPointVector.Normalize();
                        Transform startItemToSupportItemTransform = new Transform(startItem.getVector(),
                                                                                  startItem.getPoint(),
                                                                                  Transform.WorkPlanes.XY);
                        startItemToSupportItemTransform.Rotate(startPointVector, Transform.WorkPlanes.XY);
                        if (!UseCartCoordinates)
                        {
                            startItem.convertToPolar();
                        }

                        BoundaryPoints[StartPointIndex] = startItem;
                        // When nothing else has been picked, only the start point is stored.
                        if (ScanLineVector.isInvalid() && supportItem.isInvalid() && directionItem.isInvalid())
                            return;
                        supportItem.copyPoint(
                            startItemToSupportItemTransform.TransformPointBack(
                                new Point3(
                                           -1 * (sensorTipInfo.SensorNeedleToPinOffset1 + StartPointOffset),
                                           -1 * sensorTipInfo.SensorNeedleToPinOffset2, 0)));
                        supportItem.copyVector(startItem.getVector());
                        if (!UseCartCoordinates)
                        {
                            startItem.convertToPolar();
                            supportItem.convertToPolar();
                        }

                        BoundaryPoints[SupportPointIndex] = supportItem;
                        // Direction and support items take the start's vector in place.
                        BoundaryPoints[DirectionPointIndex].copyVector(BoundaryPoints[StartPointIndex]);
                        BoundaryPoints[SupportPointIndex].copyVector(BoundaryPoints[StartPointIndex]);
                        ScanLineVector.copyVector(startPointVector);
                        break;
                    // After an offset change, the start point moves along the existing scan line,
                    // measured from the support point. Without a scan line nothing changes.
                    case BoundaryItemTypeEnum.StartPointOffset:
                        if (ScanLineVector.isInvalid())
                        {
                            return;
                        }

                        Point3 scanVector = ScanLineVector.getNormalizedVector();
                        Transform supportToDirectionTransform = new Transform(supportItem.getVector(),
                                                                              supportItem.getPoint(),
                                                                              Transform.WorkPlanes.XY);
                        supportToDirectionTransform.Rotate(scanVector, Transform.WorkPlanes.XY);
                        startItem.copyPoint(supportToDirectionTransform.TransformPointBack(
                                                new Point3(
                                                           sensorTipInfo.SensorNeedleToPinOffset1 + StartPointOffset,
                                                           sensorTipInfo.SensorNeedleToPinOffset2, 0)));
                        startItem.copyVector(supportItem.getVector());
                        if (!UseCartCoordinates)
                        {
                            startItem.convertToPolar();
                        }

                        BoundaryPoints[StartPointIndex] = startItem;
                        break;
                    default:
                        throw new ArgumentOutOfRangeException(nameof(typeOfModifiedItem), typeOfModifiedItem, null);
                }
            } else
            {
                // Without a support item only start and direction exist. A moved start is stored
                // as is, a moved direction may be snapped around the start, and other types change
                // nothing.
                VectorPoint startItem = (VectorPoint) BoundaryPoints[StartPointIndex].Clone();
                if (typeOfModifiedItem == BoundaryItemTypeEnum.StartPoint && item != null)
                    startItem = (VectorPoint) item.Clone();
                startItem.PropertyChanged += BoundaryItem_PropertyChanged;
                startItem.normalizeVector();
                startItem.convertToCartesian();
                VectorPoint directionItem = (VectorPoint) BoundaryPoints[DirectionPointIndex].Clone();
                if (typeOfModifiedItem == BoundaryItemTypeEnum.DirectionPoint && item != null)
                    directionItem = (VectorPoint) item.Clone();
                directionItem.PropertyChanged += BoundaryItem_PropertyChanged;
                directionItem.normalizeVector();
                directionItem.convertToCartesian();
                switch (typeOfModifiedItem)
                {
                    case BoundaryItemTypeEnum.DirectionPoint:
                        // Snapping needs a valid start point as its pivot.
                        if (!startItem.isInvalid() & snapOn)
                        {
                            Point3 directionToStartVector = directionItem.getPoint() - startItem.getPoint();
                            directionToStartVector.Normalize();
                            Transform startItemToDirectionItemTransform = new Transform(startItem.getVector(),
                                                                                        startItem.getPoint(),
                                                                                        Transform.WorkPlanes.XY);
                            startItemToDirectionItemTransform.Rotate(directionToStartVector, Transform.WorkPlanes.XY);
                            directionToStartVector = getSnappedVector(startItem.getVector(), directionToStartVector);
                            if (directionToStartVector != null)
                            {
                                var distance = Math.Abs(
                                    startItemToDirectionItemTransform.TransformPointForward(directionItem.getPoint()).X);
                                startItemToDirectionItemTransform.Rotate(directionToStartVector, Transform.WorkPlanes.XY);
                                directionItem.copyPoint(
                                    startItemToDirectionItemTransform.TransformPointBack(
                                        new Point3(
                                                   distance, 0, 0)));
                                directionItem.copyVector(startItem.getVector());
                            }
                        }

                        if (!UseCartCoordinates)
                        {
                            directionItem.convertToPolar();
                        }

                        BoundaryPoints[DirectionPointIndex] = directionItem;
                        break;
                    case BoundaryItemTypeEnum.StartPoint:
                        if (!UseCartCoordinates)
                        {
                            startItem.convertToPolar();
                        }

                        BoundaryPoints[StartPointIndex] = startItem;
                        break;
                }
            }

            locked = false;
        }

        /// <summary>
        /// Propagation for small holes. The frame sits at the support point with X toward the
        /// direction point. Direction goes on the wall at D/2 and start below it at self-centering
        /// depth + stroke length - StartPointOffset, both with inward vectors (local -X); the scan
        /// line is local +Z. An edited start point causes no change here.
        /// </summary>
        public void updateBoundaryItemsOnSmallHole(BoundaryItemTypeEnum typeOfModifiedItem, VectorPoint item = null, bool snapOn = false)
        {
            locked = true;
            VectorPoint supportItem = (VectorPoint) BoundaryPoints[SupportPointIndex].Clone();
            if (typeOfModifiedItem == BoundaryItemTypeEnum.SupportPoint && item != null)
                supportItem = (VectorPoint) item.Clone();
            supportItem.PropertyChanged += BoundaryItem_PropertyChanged;
            supportItem.normalizeVector();
            supportItem.convertToCartesian();
            VectorPoint directionItem = (VectorPoint) BoundaryPoints[DirectionPointIndex].Clone();
            if (typeOfModifiedItem == BoundaryItemTypeEnum.DirectionPoint && item != null)
                directionItem = (VectorPoint) item.Clone();
            directionItem.PropertyChanged += BoundaryItem_PropertyChanged;
            directionItem.normalizeVector();
            directionItem.convertToCartesian();
            VectorPoint startItem = (VectorPoint) BoundaryPoints[StartPointIndex].Clone();
            if (typeOfModifiedItem == BoundaryItemTypeEnum.StartPoint && item != null)
                startItem = (VectorPoint) item.Clone();
            startItem.PropertyChanged += BoundaryItem_PropertyChanged;
            startItem.normalizeVector();
            startItem.convertToCartesian();
            // Shared by the cases below, each of which builds its own frame.
            Transform supportItemToDirectionTransform;
            switch (typeOfModifiedItem)
            {
                case BoundaryItemTypeEnum.None:
                case BoundaryItemTypeEnum.ScanLineVector:
                case BoundaryItemTypeEnum.StartPoint:
                case BoundaryItemTypeEnum.EndPoint:
                    break;
                case BoundaryItemTypeEnum.SupportPoint:
                    // The center-to-wall direction fixes only the in-plane angle; the radius is
                    // reset to D/2 below.
                    Point3 directionToSupportVector = directionItem.getPoint() - supportItem.getPoint();
                    directionToSupportVector.Normalize();
                    supportItemToDirectionTransform = new Transform(supportItem.getVector(), supportItem.getPoint(),
                                                                    Transform.WorkPlanes.XY);
                    supportItemToDirectionTransform.Rotate(directionToSupportVector, Transform.WorkPlanes.XY);
                    if (!UseCartCoordinates)
                    {
                        supportItem.convertToPolar();
                    }

                    BoundaryPoints[SupportPointIndex] = supportItem;
                    // If neither scan line nor direction exists yet, only the support point is
                    // stored.
                    if (ScanLineVector.isInvalid() && directionItem.isInvalid())
                        return;
                    directionItem.copyPoint(
                        supportItemToDirectionTransform.TransformPointBack(
                            new Point3(SmallHoleDiameter / 2.0, 0, 0)));
                    // The wall point's vector is local -X, pointing back toward the support axis.
                    directionItem.copyVector(supportItemToDirectionTransform.TransformPointBack(
                                                 Transform.TransformOptions.Rotation, new Point3(-1, 0, 0)));
                    if (!UseCartCoordinates)
                    {
                        directionItem.convertToPolar();
                    }

                    BoundaryPoints[DirectionPointIndex] = directionItem;
                    startItem.copyPoint(
                        supportItemToDirectionTransform.TransformPointBack(
                            new Point3(SmallHoleDiameter / 2.0,
                                       0, -1 * (sensorTipInfo.calculateSelfCenteringDepth(SmallHoleDiameter) +
                                                sensorTipInfo.SensorStrokeLength - StartPointOffset))));
                    startItem.copyVector(supportItemToDirectionTransform.TransformPointBack(
                                             Transform.TransformOptions.Rotation, new Point3(-1, 0, 0)));
                    if (!UseCartCoordinates)
                    {
                        startItem.convertToPolar();
                    }

                    BoundaryPoints[StartPointIndex] = startItem;
                    // The scan line is the frame's Z axis mapped back to world coordinates.
                    ScanLineVector.copyVector(supportItemToDirectionTransform.TransformPointBack(
                                                  Transform.TransformOptions.Rotation, new Point3(0, 0, 1)));
                    break;
                case BoundaryItemTypeEnum.DirectionPoint:
                    directionToSupportVector = directionItem.getPoint() - supportItem.getPoint();
                    directionToSupportVector.Normalize();
                    supportItemToDirectionTransform = new Transform(supportItem.getVector(), supportItem.getPoint(),
                                                                    Transform.WorkPlanes.XY);
                    supportItemToDirectionTransform.Rotate(directionToSupportVector, Transform.WorkPlanes.XY);
                    directionToSupportVector = supportItemToDirectionTransform.TransformPointBack(
                        Transform.TransformOptions.Rotation, new Point3(1, 0, 0));
                    // A null snap result in CWS mode means the direction is not near an axis, so
                    // the frame keeps its direction.
                    if (snapOn)
                    {
                        directionToSupportVector =
                            getSnappedVector(supportItem.getVector(), directionToSupportVector);
                        if (directionToSupportVector != null)
                        {
                            supportItemToDirectionTransform.Rotate(directionToSupportVector,
                                                                   Transform.WorkPlanes.XY);
                        }
                    }

                    // Even a hand-placed direction point is pulled onto radius D/2.
                    directionItem.copyPoint(
                        supportItemToDirectionTransform.TransformPointBack(
                            new Point3(SmallHoleDiameter / 2.0,
                                       0, 0)));
                    directionItem.copyVector(supportItemToDirectionTransform.TransformPointBack(
                                                 Transform.TransformOptions.Rotation, new Point3(-1, 0, 0)));
                    if (!UseCartCoordinates)
                    {
                        directionItem.convertToPolar();
                    }

                    BoundaryPoints[DirectionPointIndex] = directionItem;
                    // The direction is stored even when the start cannot be derived yet.
                    if (ScanLineVector.isInvalid() && supportItem.isInvalid())
                        return;
                    startItem.copyPoint(
                        supportItemToDirectionTransform.TransformPointBack(
                            new Point3(SmallHoleDiameter / 2.0,
                                       0, -1 * (sensorTipInfo.calculateSelfCenteringDepth(SmallHoleDiameter) +
                                                sensorTipInfo.SensorStrokeLength - StartPointOffset))));
                    startItem.copyVector(supportItemToDirectionTransform.TransformPointBack(
                                             Transform.TransformOptions.Rotation, new Point3(-1, 0, 0)));
                    if (!UseCartCoordinates)
                    {
                        startItem.convertToPolar();
                    }

                    BoundaryPoints[StartPointIndex] = startItem;
                    ScanLineVector.copyVector(supportItemToDirectionTransform.TransformPointBack(
                                                  Transform.TransformOptions.Rotation, new Point3(0, 0, 1)));
                    break;
                // An offset or diameter change keeps the in-plane angle from support to direction
                // and regenerates both wall points. Changing D from 4 to 6 moves them from radius
                // 2 to radius 3, and the self-centering depth is recomputed for the new diameter.
                case BoundaryItemTypeEnum.StartPointOffset:
                case BoundaryItemTypeEnum.HoleDiameter:
                    Point3 supportItemToDirectionVector = directionItem.getPoint() - supportItem.getPoint();
                    supportItemToDirectionVector.Normalize();
                    Transform supportItemToDirectionItemTransform = new Transform(supportItem.getVector(),
                                                                                  supportItem.getPoint(),
                                                                                  Transform.WorkPlanes.XY);
                    supportItemToDirectionItemTransform.Rotate(supportItemToDirectionVector, Transform.WorkPlanes.XY);
                    directionItem.copyPoint(
                        supportItemToDirectionItemTransform.TransformPointBack(
                            new Point3(SmallHoleDiameter / 2.0,
                                       0, 0)));
                    directionItem.copyVector(supportItemToDirectionItemTransform.TransformPointBack(
                                                 Transform.TransformOptions.Rotation, new Point3(-1, 0, 0)));
                    startItem.copyPoint(
                        supportItemToDirectionItemTransform.TransformPointBack(
                            new Point3(SmallHoleDiameter / 2.0,
                                       0, -1 * (sensorTipInfo.calculateSelfCenteringDepth(SmallHoleDiameter) +
                                                sensorTipInfo.SensorStrokeLength - StartPointOffset))));
                    startItem.copyVector(supportItemToDirectionItemTransform.TransformPointBack(
                                             Transform.TransformOptions.Rotation, new Point3(-1, 0, 0)));
                    if (!UseCartCoordinates)
                    {
                        startItem.convertToPolar();
                        directionItem.convertToPolar();
                    }

                    BoundaryPoints[StartPointIndex] = startItem;
                    BoundaryPoints[DirectionPointIndex] = directionItem;
                    break;
                default:
                    throw new ArgumentOutOfRangeException(nameof(typeOfModifiedItem), typeOfModifiedItem, null);
            }

            locked = false;
        }

        /// <summary>
        /// Replaces the normal and scan vectors with the nearest ones the active sensor tip can
        /// reach, then re-places the items around them. Nothing happens when the start point or
        /// scan line is invalid, when there is no roughness sensor or active tip, or when fewer
        /// than two vectors come back. Tolerance angles come from the command in degrees.
        /// </summary>
        public void roundBoundaryItems()
        {
            if (BoundaryPoints[StartPointIndex].isInvalid() ||
                ScanLineVector.isInvalid())
                return;
            // The command's sensor is cast to the roughness sensor interface; a failed cast or a
            // missing active tip ends the method.
            var sensor = OwnerCommand.CommandManager.PartProgramManager.GetSensor(OwnerCommand) as
                             CytaVik.Toolkit.Sensors.IRoughnessSensor;
            if (sensor?.ActiveTip == null) return;
            var supportItem = (VectorPoint) BoundaryPoints[SupportPointIndex].Clone();
            var directionItem = (VectorPoint) BoundaryPoints[DirectionPointIndex].Clone();
            var startItem = (VectorPoint) BoundaryPoints[StartPointIndex].Clone();
            supportItem.convertToCartesian();
            directionItem.convertToCartesian();
            startItem.convertToCartesian();
            // The plane scan length is preserved. Start (0,0,0) and direction (20,0,0) give 20,
            // and the direction is put back 20 along the rounded scan vector.
            var scanLength = startItem.getPoint().DistanceTo(directionItem.getPoint());
            var normalVector = supportItem.getNormalizedVector();
            var scanVector = ScanLineVector.getNormalizedVector();
            var tolScanVector = OwnerCommand.getScanVectorTolAngleInDegree();
            var tolNormalVector = OwnerCommand.getNormalVectorTolAngleInDegree();
            // One vector is requested for planes and two for small holes. Either way the first
            // result is used as the normal and the second as the scan vector.
            var numberOfVectorNeeded = SurfaceType == SurfaceTypeEnum.Plane ? 1 : 2;
            var result = sensor.GetRoundedTipVectors(numberOfVectorNeeded, normalVector, scanVector, tolScanVector,
                                                     tolNormalVector, OwnerCommand.IsRotaryTableEnabled, false, false, false);
            if (result == null || result.Count < 2) return;
            normalVector = result[0];
            scanVector = result[1];
            switch (SurfaceType)
            {
                case SurfaceTypeEnum.Plane:
                {
                    // Plane: the start point stays where it is and takes the rounded normal;
                    // support and direction are rebuilt from it.
                    startItem.copyVector(normalVector);
                    var supportToDirectionTransform = new Transform(startItem.getVector(), startItem.getPoint(),
                                                                    Transform.WorkPlanes.XY);
                    supportToDirectionTransform.Rotate(scanVector, Transform.WorkPlanes.XY);
                    supportItem.copyPoint(supportToDirectionTransform.TransformPointBack(
                                              new Point3(
                                                         -1 * (sensorTipInfo.SensorNeedleToPinOffset1 + StartPointOffset),
                                                         -1 * sensorTipInfo.SensorNeedleToPinOffset2, 0)));
                    supportItem.copyVector(startItem.getVector());
                    directionItem.copyPoint(supportToDirectionTransform.TransformPointBack(new Point3(scanLength, 0, 0)));
                    directionItem.copyVector(startItem.getVector());
                    break;
                }
                case SurfaceTypeEnum.SmallHole:
                {
                    // Small hole: the center keeps its position and takes the rounded normal. The
                    // wall points are rebuilt with the current diameter and offset, and the
                    // rounded scan vector only updates ScanLineVector.
                    supportItem.copyVector(normalVector);
                    var supportToDirectionTransform = new Transform(supportItem.getVector(), supportItem.getPoint(),
                                                                    Transform.WorkPlanes.XY);
                    var startPointVector = directionItem.getPoint() - supportItem.getPoint();
                    startPointVector.Normalize();
                    supportToDirectionTransform.Rotate(startPointVector, Transform.WorkPlanes.XY);
                    startItem.copyPoint(
                        supportToDirectionTransform.TransformPointBack(
                            new Point3(SmallHoleDiameter / 2.0,
                                       0, -1 * (sensorTipInfo.calculateSelfCenteringDepth(SmallHoleDiameter) +
                                                sensorTipInfo.SensorStrokeLength - StartPointOffset))));
                    startItem.copyVector(supportToDirectionTransform.TransformPointBack(
                                             Transform.TransformOptions.Rotation, new Point3(-1, 0, 0)));
                    directionItem.copyPoint(
                        supportToDirectionTransform.TransformPointBack(
                            new Point3(SmallHoleDiameter / 2.0,
                                       0, 0)));
                    directionItem.copyVector(supportToDirectionTransform.TransformPointBack(
                                                 Transform.TransformOptions.Rotation, new Point3(-1, 0, 0)));
                    break;
                }
                default:
                    throw new ArgumentOutOfRangeException();
            }

            if (!UseCartCoordinates)
            {
                supportItem.convertToPolar();
                directionItem.convertToPolar();
                startItem.convertToPolar();
            }

            // Handlers are attached only after the copies and conversions, so notifications from
            // those edits do not reach BoundaryItem_PropertyChanged. This method does not set
            // locked.
            supportItem.PropertyChanged += BoundaryItem_PropertyChanged;
            directionItem.PropertyChanged += BoundaryItem_PropertyChanged;
            startItem.PropertyChanged += BoundaryItem_PropertyChanged;
            BoundaryPoints[SupportPointIndex] = supportItem;
            BoundaryPoints[DirectionPointIndex] = directionItem;
            BoundaryPoints[StartPointIndex] = startItem;
            ScanLineVector.copyVector(scanVector);
        }

        /// <summary>
        /// Sends clones of the current items to a new DrawManager in Cartesian form, so drawing
        /// never converts the displayed items.
        /// </summary>
        public void drawBoundaryObjects()
        {
            DrawManager dm = new DrawManager(OwnerCommand);
            // Outside BMT mode, this new VectorPoint(true) is passed as the support item.
            VectorPoint supportPointItem = new VectorPoint(true);
            if (ProbeMode == UserInterfaceModeEnum.BMT)
                supportPointItem = (VectorPoint) BoundaryPoints[SupportPointIndex].Clone();
            VectorPoint directionPointItem = (VectorPoint) BoundaryPoints[DirectionPointIndex].Clone();
            VectorPoint startPointItem = (VectorPoint) BoundaryPoints[StartPointIndex].Clone();
            if (!UseCartCoordinates)
            {
                if (ProbeMode == UserInterfaceModeEnum.BMT)
                    supportPointItem.convertToCartesian();
                directionPointItem.convertToCartesian();
                startPointItem.convertToCartesian();
            }

            dm.drawBoundaries(supportPointItem, directionPointItem, startPointItem, ScanLineVector.getVector(),
                              SurfaceType, SmallHoleDiameter);
        }

        /// <summary>
        /// Zeroes the points and vectors of the items in place, and the scan line vector. Items are
        /// converted to polar afterwards when the view shows polar values, so they stay in the
        /// displayed form.
        /// </summary>
        public void resetBoundaryPoints()
        {
            BoundaryPoints[StartPointIndex].copyPoint(new Point3());
            BoundaryPoints[StartPointIndex].copyVector(new Point3());
            if (ProbeMode == UserInterfaceModeEnum.BMT)
            {
                BoundaryPoints[SupportPointIndex].copyPoint(new Point3());
                BoundaryPoints[SupportPointIndex].copyVector(new Point3());
            }
            BoundaryPoints[DirectionPointIndex].copyPoint(new Point3());
            BoundaryPoints[DirectionPointIndex].copyVector(new Point3());
            if (!UseCartCoordinates)
            {
                if (ProbeMode == UserInterfaceModeEnum.BMT)
                    BoundaryPoints[SupportPointIndex].convertToPolar();
                BoundaryPoints[StartPointIndex].convertToPolar();
                BoundaryPoints[DirectionPointIndex].convertToPolar();
            }

            ScanLineVector.copyVector(new Point3());
        }

        /// <summary>
        /// True when the support vector differs from the tip normal or the scan line from the tip
        /// scan vector. A dot product of unit vectors equals 1 only when they match, so any
        /// deviation larger than DoublePrecision counts.
        /// </summary>
        public bool needNewTipCommand()
        {
            return Math.Abs(sensorTipInfo.TipNormalVector.Dot(BoundaryPoints[SupportPointIndex].getVector()) - 1) >
                       RoughnessMath.DoublePrecision
                   || Math.Abs(sensorTipInfo.TipScanVector.Dot(ScanLineVector.getVector()) - 1) >
                   RoughnessMath.DoublePrecision;
        }

        /// <summary>
        /// Entry point for user edits of a boundary item. It routes the item and its type to the
        /// update method for the current surface type, then redraws.
        /// </summary>
        private void BoundaryItem_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Ignored while another update holds the guard, or when the sender is not a
            // VectorPoint.
            if (locked || !(sender is VectorPoint)) return;
            locked = true;
            VectorPoint changedItem = (VectorPoint) sender;
            switch (SurfaceType)
            {
                case SurfaceTypeEnum.Plane:
                    updateBoundaryItemsOnPlane(changedItem.getType(), changedItem);
                    break;
                case SurfaceTypeEnum.SmallHole:
                    updateBoundaryItemsOnSmallHole(changedItem.getType(), changedItem);
                    break;
                default:
                    throw new ArgumentOutOfRangeException();
            }

            // Redraws while the guard is still held.
            drawBoundaryObjects();
            locked = false;
        }

        #endregion
    }
}
