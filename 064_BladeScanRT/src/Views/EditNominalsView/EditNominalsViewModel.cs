/*
 * Backs the nominal-editing window with the imported blade sections, the selected section and its
 * point rows, display flags, pick modes and add-new-sections settings. The command objects are
 * wired to this instance in the constructors; they read and write its properties and call into
 * MyView. Selecting a section tags its nose and tail points from 1-based indices and redraws it
 * through CadDrawService. The public onUpdate and onSelectedIndicesChanged handlers keep point
 * types, marks and command enablement in step when section data changes. Display flags are read
 * from OwnerCommand.GlobalSettings and written back by saveGlobalSettings.
 */
using BladeScanRT.Behaviors;
using BladeScanRT.Models;
using BladeScanRT.Services;
using BladeScanRT.Views.CutCADSettingsView;
using BladeScanRT.Views.MainView;
using BladeScanRT.Views.ToleranceCalculatorView;
using DynamicViewModelBase = Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase;
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Windows;
using CytaVik.CustomCommands;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.PartProgram;


namespace BladeScanRT.Views.EditNominalsView
{
    /// <summary>
    /// Most properties store through the base Get/Set pair; SelectedSection relies on Set returning
    /// whether the value actually changed.
    /// </summary>
    public class EditNominalsViewModel : NotifyPropertyViewModel
    {
        #region Fields

        /// <summary>
        /// Set to true by the import command after a file loads; nothing in this class resets it.
        /// </summary>
        public bool newNomFileImported = false;
        public Object dataPackage;

        #endregion Fields

        #region Properties

        /// <summary>
        /// Commands and handlers call into this window to flip vectors, reverse direction, scroll
        /// and activate, so it must be assigned before any of them runs.
        /// </summary>
        public EditNominalsView MyView { get; set; }

        public string Title
        {
            get { return Get<string>(); }
            set { Set(value); }
        }

        public bool DarkTheme
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Get-only and assigned only by the parameterised constructor, so it is null for the
        /// design-time constructor; Unit, readGlobalSettings, saveGlobalSettings and the export
        /// unit lookup all dereference it.
        /// </summary>
        public CytaVik.CustomCommands.BladeScanRT OwnerCommand { get; }

        public MainViewModel MainViewModel { get; set; }

        public MEASUREMENT_UNITS Unit
        {
            get { return OwnerCommand.Unit; }
        }

        public HelpTopicClass HelpTopic
        {
            get { return Get<HelpTopicClass>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Null until an import assigns it; addNewSections appends to it directly, so a collection
        /// must exist by then.
        /// </summary>
        public ObservableCollection<BladeSection> Sections
        {
            get { return Get<ObservableCollection<BladeSection>>(); }
            set { Set(value); }
        }

        /// <summary>
        /// On a change, the setter tags nose and tail points, publishes the points as grid rows,
        /// and then redraws the section on the CAD view.
        /// </summary>
        public BladeSection SelectedSection
        {
            get { return Get<BladeSection>(); }
            set
            {
                // Point tagging and the row refresh run only when Set reports a new value.
                if (Set(value))
                {
                    if (value != null && value.PointCount > 0)
                    {
                        // Indices are 1-based: NosePointIndex1 = 5 on a 10-point section tags
                        // Points[4], while 0 or 11 are skipped without error.
                        if (value.NosePointIndex1 >= 1 && value.NosePointIndex1 <= value.PointCount)
                        {
                            value.Points[value.NosePointIndex1 - 1].PointType = BladeSectionPoint.PointTypeEnum.Nose;
                        }

                        if (value.TailPointIndex1 >= 1 && value.TailPointIndex1 <= value.PointCount)
                        {
                            value.Points[value.TailPointIndex1 - 1].PointType = BladeSectionPoint.PointTypeEnum.Tail;
                        }

                        // The second nose point is tagged only when the nose end is not Closed;
                        // the tail end follows the same rule below.
                        if (value.NoseEndType != SectionTypeEnum.Closed)
                        {
                            if (value.NosePointIndex2 >= 1 && value.NosePointIndex2 <= value.PointCount)
                            {
                                value.Points[value.NosePointIndex2 - 1].PointType = BladeSectionPoint.PointTypeEnum.Nose;
                            }
                        }

                        if (value.TailEndType != SectionTypeEnum.Closed)
                        {
                            if (value.TailPointIndex2 >= 1 && value.TailPointIndex2 <= value.PointCount)
                            {
                                // Set has already stored value, so SelectedSection here refers to
                                // the same section.
                                value.Points[SelectedSection.TailPointIndex2 - 1].PointType = BladeSectionPoint.PointTypeEnum.Tail;
                            }
                        }
                    }

                    // A null selection sets the grid rows to null.
                    SelectedSectionPoints = value?.Points.toCollection();
                }

                // This sits outside the change check, so assigning the same section again still
                // clears and redraws the CAD view.
                drawSectionOnCad(value);
            }
        }

        public int SelectedSectionIndex
        {
            get { return Get<int>(); }
            set { Set(value); }
        }

        public ObservableCollection<BladeSectionPoint> SelectedSectionPoints
        {
            get { return Get<ObservableCollection<BladeSectionPoint>>(); }
            set { Set(value); }
        }

        public bool CanUndo
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool CanRedo
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool ShowVector
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool ShowPathline
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool ShowToleranceCurve
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool IsRecuttingCad
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// The four pick modes are mutually exclusive: setting one true clears the other three, and
        /// setting one false changes only itself, so the nested false assignments do not cascade
        /// further.
        /// </summary>
        public bool IsPickingNosePoint1
        {
            get { return Get<bool>(); }
            set
            {
                Set(value);
                if (value == true)
                {
                    IsPickingNosePoint2 = false;
                    IsPickingTailPoint1 = false;
                    IsPickingTailPoint2 = false;
                }
            }
        }

        public bool IsPickingNosePoint2
        {
            get { return Get<bool>(); }
            set
            {
                Set(value);
                if (value == true)
                {
                    IsPickingNosePoint1 = false;
                    IsPickingTailPoint1 = false;
                    IsPickingTailPoint2 = false;
                }
            }
        }

        public bool IsPickingTailPoint1
        {
            get { return Get<bool>(); }
            set
            {
                Set(value);
                if (value == true)
                {
                    IsPickingNosePoint1 = false;
                    IsPickingNosePoint2 = false;
                    IsPickingTailPoint2 = false;
                }
            }
        }

        public bool IsPickingTailPoint2
        {
            get { return Get<bool>(); }
            set
            {
                Set(value);
                if (value == true)
                {
                    IsPickingNosePoint1 = false;
                    IsPickingNosePoint2 = false;
                    IsPickingTailPoint1 = false;
                }
            }
        }

        /// <summary>
        /// Both constructors seed this instance, and the cut-CAD dialog and the close message copy
        /// values into it in place instead of replacing it.
        /// </summary>
        public AddNewSectionsSettings AddNewSectionsSettings
        {
            get { return Get<AddNewSectionsSettings>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Holds the section names already in use; both import and addNewSections register names
        /// here.
        /// </summary>
        public BladeSectionNameCreator SectionNameCreator { get; set; } = new BladeSectionNameCreator();

        /// <summary>
        /// Computed by setAreSectionsSortedByHeightAscending.
        /// </summary>
        public bool AreSortedByHeightAsc
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public int DisplayPrecision
        {
            get { return Get<int>(); }
            set { Set(value); }
        }

        public bool MinusToleranceShowNegative
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Set true while a child dialog is open, as the cut-CAD command does, and cleared when it
        /// returns or by onAddNewSectionViewClosed.
        /// </summary>
        public bool IsViewDisabled
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        #endregion Properties

        #region Commands

        /// <summary>
        /// Each command is created and wired to this instance in the constructors, and several read
        /// this model in CanExecute, so they need raiseSectionsRelatedChangedEvent or
        /// RaiseCanExecuteChanged after the data they depend on changes.
        /// </summary>
        public IRelayCommand ImportNominalFileCommand { get; set; }
        public IRelayCommand ExportNominalFileCommand { get; set; }
        public IRelayCommand RemoveSectionsCommand { get; set; }
        public IRelayCommand SetTolerancesCommand { get; set; }
        public IRelayCommand SortByHeightCommand { get; set; }
        public IRelayCommand RemoveMarkedPointsCommand { get; set; }
        public IRelayCommand FlipSelectedPointsVectorsCommand { get; set; }
        public IRelayCommand AddNewSectionsCommand { get; set; }
        public IRelayCommand CutCadSettingsCommand { get; set; }
        public IRelayCommand OKCommand { get; set; }
        public IRelayCommand FlipAllVectorsCommand { get; set; }
        public IRelayCommand ReverseDirectionsCommand { get; set; }


        #endregion Commands

        #region Constructers
        /// <summary>
        /// Used for design time. OwnerCommand stays null here, so readGlobalSettings is skipped
        /// and the display flags keep their defaults.
        /// </summary>
        public EditNominalsViewModel()
        {
            // OwnerCommand has no setter, so HelpManager resolves to null in this constructor.
            HelpTopic = new HelpTopicClass { Topic = 91051u, HelpManager = OwnerCommand?.CommandManager.PartProgramManager.HelpManager };

            // The same defaults as the runtime constructor.
            AddNewSectionsSettings = new AddNewSectionsSettings
            { NosePosition = 1, MinDistance = 0.1, MaxDistance = 1.0, RadialZone = 3.0, SkewAngle = 0.0, Levels = 1, StartHeight = 0.0, EndHeight = 0.0 };

            ImportNominalFileCommand = new Commands.ImportNominalFileCommand().Wire(this);
            ExportNominalFileCommand = new Commands.ExportNominalFileCommand().Wire(this);
            RemoveSectionsCommand = new Commands.RemoveSectionsCommand().Wire(this);
            SetTolerancesCommand = new Commands.SetTolerancesCommand().Wire(this);
            SortByHeightCommand = new Commands.SortByHeightCommand().Wire(this);
            RemoveMarkedPointsCommand = new Commands.RemoveMarkedPointsCommand().Wire(this);
            FlipSelectedPointsVectorsCommand = new Commands.FlipSelectedPointsVectorsCommand().Wire(this);
            AddNewSectionsCommand = new Commands.AddNewSectionsCommand().Wire(this);
            CutCadSettingsCommand = new Commands.CutCADSettingsCommand().Wire(this);
            OKCommand = new Commands.OKCommand().Wire(this);
            FlipAllVectorsCommand = new Commands.FlipAllVectorsCommand().Wire(this);
            ReverseDirectionsCommand = new Commands.ReverseDirectionsCommand().Wire(this);
            SelectedSectionIndex = -1;

            if (OwnerCommand != null) { readGlobalSettings(); }
        }

        /// <summary>
        /// The runtime constructor performs the same wiring as the parameterless one, then loads
        /// the display flags, which requires a non-null ownerCommand.
        /// </summary>
        public EditNominalsViewModel(CytaVik.CustomCommands.BladeScanRT ownerCommand)
        {
            // This must come first, because HelpTopic and readGlobalSettings both read
            // OwnerCommand.
            OwnerCommand = ownerCommand;
            HelpTopic = new HelpTopicClass { Topic = 91051u, HelpManager = OwnerCommand?.CommandManager.PartProgramManager.HelpManager };

            AddNewSectionsSettings = new AddNewSectionsSettings
            { NosePosition = 1, MinDistance = 0.1, MaxDistance = 1.0, RadialZone = 3.0, SkewAngle = 0.0, Levels = 1, StartHeight = 0.0, EndHeight = 0.0 };

            ImportNominalFileCommand = new Commands.ImportNominalFileCommand().Wire(this);
            ExportNominalFileCommand = new Commands.ExportNominalFileCommand().Wire(this);
            RemoveSectionsCommand = new Commands.RemoveSectionsCommand().Wire(this);
            SetTolerancesCommand = new Commands.SetTolerancesCommand().Wire(this);
            SortByHeightCommand = new Commands.SortByHeightCommand().Wire(this);
            RemoveMarkedPointsCommand = new Commands.RemoveMarkedPointsCommand().Wire(this);
            FlipSelectedPointsVectorsCommand = new Commands.FlipSelectedPointsVectorsCommand().Wire(this);
            AddNewSectionsCommand = new Commands.AddNewSectionsCommand().Wire(this);
            CutCadSettingsCommand = new Commands.CutCADSettingsCommand().Wire(this);
            OKCommand = new Commands.OKCommand().Wire(this);
            FlipAllVectorsCommand = new Commands.FlipAllVectorsCommand().Wire(this);
            ReverseDirectionsCommand = new Commands.ReverseDirectionsCommand().Wire(this);
            SelectedSectionIndex = -1;

            readGlobalSettings();
        }
        #endregion Constructers

        #region Methods

        /// <summary>
        /// Subscribes to the add-new-sections close message on the static Mediator; pair it with
        /// unregisterMediatorMessages so the handler does not stay registered after the window is
        /// gone.
        /// </summary>
        public void registerMediatorMessages()
        {
            DynamicViewModelBase.Mediator.Register(BladeScanRT.Messages.AddNewSectionsViewMessages.ModelClose, onAddNewSectionViewClosed);
        }

        public void unregisterMediatorMessages()
        {
            DynamicViewModelBase.Mediator.UnRegister(onAddNewSectionViewClosed);
        }

        /// <summary>
        /// Any payload that is not AddNewSectionsSettings is ignored and leaves IsViewDisabled as
        /// it was; otherwise the handler copies the values, re-enables the view, redraws the
        /// selected section and brings MyView forward, so MyView must be set.
        /// </summary>
        void onAddNewSectionViewClosed(object obj)
        {
            AddNewSectionsSettings settings = obj as AddNewSectionsSettings;

            if (settings == null) return;

            AddNewSectionsSettings.copyValuesFrom(settings);
            IsViewDisabled = false;
            drawSectionOnCad(SelectedSection);
            MyView.Activate();
        }

        /// <summary>
        /// The sort flag is computed before the command states are refreshed.
        /// </summary>
        public void uiAdjustingBeforeShowingUp()
        {
            setAreSectionsSortedByHeightAscending();
            raiseSectionsRelatedChangedEvent();
        }

        /// <summary>
        /// Sets AreSortedByHeightAsc to true only when no section is lower than the one before it,
        /// and to false for null or empty Sections. Example: heights 1,3,2 give false because 3 to
        /// 2 descends; 1,1,2 give true because equal heights count as ordered; a single section
        /// gives true.
        /// </summary>
        public void setAreSectionsSortedByHeightAscending()
        {
            if (Sections == null || Sections.Count < 1)
            {
                AreSortedByHeightAsc = false;
                return;
            }

            bool result = true;
            for (int i = 0; i < Sections.Count; i++)
            {
                if ((i + 1) < Sections.Count)
                {
                    // Once result is false it stays false; the else branch only leaves the loop
                    // early at the next non-descending pair.
                    if (Sections[i + 1].Height < Sections[i].Height)
                    {
                        result = false;
                    }
                    else if (result == false)
                    {
                        result = false;
                        break;
                    }
                }
            }

            AreSortedByHeightAsc = result;
        }

        /// <summary>
        /// Receives whatever SelectedSection was given, including null, and always clears the
        /// previous drawing first.
        /// </summary>
        public void drawSectionOnCad(BladeSection section)
        {
            CadDrawService.ClearDraw(OwnerCommand);

            CadDrawService.DrawSection(OwnerCommand, section, System.Drawing.Color.Yellow, false);
        }

        /// <summary>
        /// Replaces the drawing with every section in the list; items are cast to BladeSection in
        /// the foreach, so an item of any other type throws InvalidCastException.
        /// </summary>
        public void drawSectionsOnCad(IList sectionList)
        {
            CadDrawService.ClearDraw(OwnerCommand);

            foreach (BladeSection section in sectionList)
            {
                CadDrawService.DrawSection(OwnerCommand, section, System.Drawing.Color.Yellow, false);
            }
        }

        /// <summary>
        /// Expects a BladeSectionPoints or null; a null leaves the rows unchanged, but the command
        /// states are still refreshed.
        /// </summary>
        public void onUpdateSectionPointsProperty(object newValue)
        {
            BladeSectionPoints points = (BladeSectionPoints)newValue;

            if (points != null)
            {
                SelectedSectionPoints = points.toCollection();
            }

            RemoveMarkedPointsCommand.RaiseCanExecuteChanged();
            FlipSelectedPointsVectorsCommand.RaiseCanExecuteChanged();
            SetTolerancesCommand.RaiseCanExecuteChanged();
        }

        //This method is invoked when the selections of the rows(points) has changed in the dataGrid in the Ui layer.
        public void onSelectedIndicesChanged(List<int> indices)
        {
            // With no section or no points, nothing is marked and the command states are not
            // refreshed.
            if (SelectedSection == null || SelectedSection.Points == null) { return; }

            //Reset both mvpf selection and dataGrid selection
            SelectedSection.Points.unMarkAll();
            foreach (BladeSectionPoint item in SelectedSectionPoints)
            {
                item.IsMarked = false;
            }

            // Null indices leave every point unmarked and skip the command refresh.
            if (indices == null) { return; }

            //Mark/Select points of the collection by the indices given
            foreach (int i in indices)
            {
                // These indices are 0-based, unlike the nose and tail indices, and must be valid
                // in both collections; an index outside either one throws.
                SelectedSection.Points[i].IsMarked = true;
                SelectedSectionPoints[i].IsMarked = true;
            }

            //Scroll the dataGrid to the first selected point
            if (indices.Count > 0)
            {
                // indices[0] is the first entry in list order, which is the lowest row only if the
                // caller passes the list sorted.
                MyView.scrollSectionPointsDatagridToView(indices[0]);
            }

            // The commands refreshed here are the ones whose enablement can depend on which points
            // are marked.
            RemoveMarkedPointsCommand.RaiseCanExecuteChanged();
            FlipSelectedPointsVectorsCommand.RaiseCanExecuteChanged();
            SetTolerancesCommand.RaiseCanExecuteChanged();
        }

        //SectionPoint2.PointType shoulbe be set when TailEndType is (open or i-beam)
        public void onUpdateSectionTailEndTypeProperty(object newValue)
        {
            // newValue must be a boxed SectionTypeEnum, or the unboxing throws. Only the row at
            // TailPointIndex2 changes: it becomes Tail for a non-Closed end and Unknown for
            // Closed, and an out-of-range index is ignored.
            SectionTypeEnum sectionType = (SectionTypeEnum)newValue;
            if (SelectedSection == null)
            {
                return;
            }
            else
            {
                int index = SelectedSection.TailPointIndex2;
                if (index >= 1 && index <= SelectedSectionPoints.Count)
                {
                    if (sectionType != SectionTypeEnum.Closed)
                    {
                        SelectedSectionPoints[index - 1].PointType = BladeSectionPoint.PointTypeEnum.Tail;
                        return;
                    }
                    else
                    {
                        SelectedSectionPoints[index - 1].PointType = BladeSectionPoint.PointTypeEnum.Unknown;
                    }
                }
                else
                {
                    return;
                }
            }
        }

        //Nosepoint2 should be updated in the ui when noseendtype is changed
        public void onUpdateSectionNoseEndTypeProperty(object newValue)
        {
            // This mirrors the tail-end handler for NosePointIndex2: Nose for a non-Closed end,
            // Unknown for Closed, and no change when the index is out of range.
            SectionTypeEnum sectionType = (SectionTypeEnum)newValue;
            if (SelectedSection == null)
            {
                return;
            }
            else
            {
                int index = SelectedSection.NosePointIndex2;
                if (index >= 1 && index <= SelectedSectionPoints.Count)
                {
                    if (sectionType != SectionTypeEnum.Closed)
                    {
                        SelectedSectionPoints[index - 1].PointType = BladeSectionPoint.PointTypeEnum.Nose;
                        return;
                    }
                    else
                    {
                        SelectedSectionPoints[index - 1].PointType = BladeSectionPoint.PointTypeEnum.Unknown;
                    }
                }
                else
                {
                    return;
                }
            }
        }

        /// <summary>
        /// Moves the Nose tag between 1-based row indices, tagging the new row first and then
        /// resetting the old row to Unknown. Because of that order, old and new both equal to 3
        /// leave row 3 as Unknown. An index out of range, such as 0, is skipped.
        /// </summary>
        public void onUpdateSectionNoseIndexProperties(object oldValue, object newValue)
        {
            int newIndex = (int)newValue;
            int oldIndex = (int)oldValue;

            if (newIndex >= 1 && newIndex <= SelectedSectionPoints.Count)
            {
                SelectedSectionPoints[newIndex - 1].PointType = BladeSectionPoint.PointTypeEnum.Nose;
            }


            if (oldIndex >= 1 && oldIndex <= SelectedSectionPoints.Count)
            {
                SelectedSectionPoints[oldIndex - 1].PointType = BladeSectionPoint.PointTypeEnum.Unknown;
            }
        }

        /// <summary>
        /// Works the same way as the nose handler, but with the Tail tag; the same order applies,
        /// so equal old and new indices end as Unknown.
        /// </summary>
        public void onUpdateSectionTailIndexProperties(object oldValue, object newValue)
        {
            int newIndex = (int)newValue;
            int oldIndex = (int)oldValue;

            if (newIndex >= 1 && newIndex <= SelectedSectionPoints.Count)
            {
                SelectedSectionPoints[newIndex - 1].PointType = BladeSectionPoint.PointTypeEnum.Tail;
            }

            if (oldIndex >= 1 && oldIndex <= SelectedSectionPoints.Count)
            {
                SelectedSectionPoints[oldIndex - 1].PointType = BladeSectionPoint.PointTypeEnum.Unknown;
            }
        }

        /// <summary>
        /// Copies only the three display flags, and requires OwnerCommand to be non-null.
        /// </summary>
        public void readGlobalSettings()
        {
            GlobalSettings settings = OwnerCommand.GlobalSettings;
            ShowVector = settings.ShowVector;
            ShowPathline = settings.ShowPathLine;
            ShowToleranceCurve = settings.ShowTolerance;
        }

        /// <summary>
        /// Creates BladeDirectory if it is missing, then serializes a new GlobalSettings that
        /// carries only these three flags into the settings file in that directory.
        /// </summary>
        public void saveGlobalSettings()
        {
            string directory = OwnerCommand.BladeDirectory;

            if (!Directory.Exists(directory)) { Directory.CreateDirectory(directory); }

            GlobalSettings settings = new GlobalSettings
            {
                ShowVector = ShowVector,
                ShowPathLine = ShowPathline,
                ShowTolerance = ShowToleranceCurve,
            };

            settings.serialize(Path.Combine(directory, OwnerCommand.BladeScanRTSettingsFileName));
        }

        /// <summary>
        /// Does nothing for an empty list, including leaving the selection unchanged. Otherwise it
        /// appends each section, registers its name without a duplicate check, selects the first
        /// new section and refreshes the command states. Sections must already be non-null.
        /// </summary>
        public void addNewSections(ObservableCollection<BladeSection> newSections)
        {
            if (newSections.Count <= 0) { return; }

            foreach (BladeSection section in newSections)
            {
                Sections.Add(section);
                SectionNameCreator.AddName(section.Name);
            }

            // Assigning the selection runs the nose and tail tagging and the CAD redraw in the
            // SelectedSection setter.
            SelectedSection = newSections[0];
            raiseSectionsRelatedChangedEvent();
        }

        /// <summary>
        /// Re-evaluates CanExecute for the commands that depend on Sections or SelectedSection;
        /// call it after any change to either, for example so Export becomes enabled after the
        /// first sections arrive.
        /// </summary>
        public void raiseSectionsRelatedChangedEvent()
        {
            ExportNominalFileCommand.RaiseCanExecuteChanged();
            OKCommand.RaiseCanExecuteChanged();
            FlipAllVectorsCommand.RaiseCanExecuteChanged();
            ReverseDirectionsCommand.RaiseCanExecuteChanged();
            SortByHeightCommand.RaiseCanExecuteChanged();
        }
        #endregion Methods
    }
}
