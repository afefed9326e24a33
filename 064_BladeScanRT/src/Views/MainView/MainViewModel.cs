/*
 * Backs the blade scan editing window by copying the owning command's section records, turning
 * each into an editable BladeSection, and writing changes back on save. When BladeSectionDataList
 * changes, Sections is rebuilt and the first section is selected. Changing SelectedSectionItems
 * switches between single and multi-section editing; a single choice loads a cloned record into
 * ActiveSectionData and draws that section on the CAD view. Scan-zone edits stay on the
 * BladeSection objects until saveToBladeSectionData copies them into the records and
 * saveToOwnerCommand hands them to the command. MainWindow must be assigned before testSections or
 * the nominal-editor close handler runs, since both use it directly.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Windows;
using BladeScanRT.Behaviors;
using BladeScanRT.Messages;
using BladeScanRT.Models;
using BladeScanRT.Services;
using BladeScanRT.Views.MainView.Commands;
using Cannoli.UniversalSettings;
using Cannoli.UniversalSettings.Interfaces;
using ColorTheme = Cannoli.Services.Models.Themes;
using DynamicViewModelBase = Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase;
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using CytaVik.CustomCommands;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.MathTools;
using Color = System.Drawing.Color;

namespace BladeScanRT.Views.MainView
{
    public class MainViewModel : NotifyPropertyViewModel
    {
        public MainViewModel(CytaVik.CustomCommands.BladeScanRT command)
        {
            OwnerCommand = command;
            HelpTopic = new HelpTopicClass
            {
                Topic = 91050,
                HelpManager = OwnerCommand?.CommandManager.PartProgramManager.HelpManager
            };
            CreateOrEditNominalsCommand = new CreateOrEditNominalsCommand().Wire(this);
            ToggleSelectAllSectionsCommand = new ToggleSelectAllSectionsCommand().Wire(this);
            ToggleCurrentSectionCommand = new ToggleCurrentSectionCommand().Wire(this);
            CopySectionParametersCommand = new CopySectionParametersCommand().Wire(this);
            PasteSectionParametersCommand = new PasteSectionParametersCommand().Wire(this);
            SpaceToToggleSelectAllCommand = new SpaceToToggleSelectAllCommand().Wire(this);

            TestCommand = new TestCommand().Wire(this);
            OkCreateCommand = new OkCreateCommand().Wire(this);

            ExecutionSettings = new ExecutionControl();
            DisplayPrecision = 6;
            AllSectionsAreSelected = false;
            // Must exist before readFromOwnerCommand runs, because the BladeSectionDataList setter
            // calls Clear on this list.
            SelectedSectionItems = new List<BladeSection>();
            // With no owning command, isDarkTheme hits a null reference inside its try block and
            // returns false, so the light theme is used.
            DarkTheme = isDarkTheme();
            // Kept last because it assigns BladeSectionDataList and ExecutionSettings fields, and
            // the setters it triggers raise CanExecuteChanged on the commands wired above; with a
            // null command it returns at once.
            readFromOwnerCommand();
        }

        /// <summary>
        /// Holds a clone of the section copied by copySectionDataToBuffer; it is null until a copy
        /// is made, and paste reads only its seven scan-zone values.
        /// </summary>
        private BladeSection sectionDataInBuffer;

        /// <summary>
        /// HighDensityZoneRadius shows half of CPSlowZoneRadius and its setter multiplies by this
        /// factor: for a slow radius of 4 the box shows 2, and typing 3 stores 6.
        /// </summary>
        private const double speedZoneDecelerateFactor = 2d;


        public readonly List<string> ExistingCommmandsId = new List<string>();

        public MainView MainWindow { get; set; }

        public CytaVik.CustomCommands.BladeScanRT OwnerCommand { get; }

        public string Id
        {
            get { return Get<string>(); }
            set
            {
                // Stored upper-cased, so "sec1" becomes "SEC1"; null stays null.
                value = value?.ToUpper();
                Set(value);
            }
        }

        public bool IsEdit
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool DarkTheme
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public int DisplayPrecision
        {
            get { return Get<int>(); }
            set { Set(value); }
        }

        public HelpTopicClass HelpTopic
        {
            get { return Get<HelpTopicClass>(); }
            set { Set(value); }
        }

        public ExecutionControl ExecutionSettings
        {
            get { return Get<ExecutionControl>(); }
            set { Set(value); }
        }

        public SerializableList<BladeSectionData> BladeSectionDataList
        {
            get { return Get<SerializableList<BladeSectionData>>(); }
            set
            {
                // The rebuild runs only when Set reports a change, so assigning the same list
                // again leaves Sections and the selection alone.
                if (Set(value))
                {
                    readFromBladeSectionData();
                    updateAllSectionsSelectedFlag();
                    ToggleSelectAllSectionsCommand.RaiseCanExecuteChanged();
                    OkCreateCommand.RaiseCanExecuteChanged();
                    // The old list is emptied in place, which does not run the
                    // SelectedSectionItems setter; with no sections the selection simply stays
                    // empty.
                    SelectedSectionItems.Clear();
                    if (Sections != null && Sections.Count > 0)
                    {
                        // Assigning a new list, rather than adding to the cleared one, runs the
                        // SelectedSectionItems setter, which loads the first section's record,
                        // recomputes the all-selected flag and draws that section.
                        SelectedSectionItems = new List<BladeSection> { Sections[0] };
                    }
                }
            }
        }

        public BladeSectionData ActiveSectionData
        {
            get { return Get<BladeSectionData>(); }
            set { Set(value); }
        }

        public ObservableCollection<BladeSection> Sections
        {
            get { return Get<ObservableCollection<BladeSection>>(); }
            set { Set(value); }
        }

        public IList SelectedSectionItems
        {
            get { return Get<IList>(); }
            set
            {
                if (Set(value))
                {
                    // An empty selection skips this block but still refreshes the commands, the
                    // flag and the drawing below.
                    if (value != null && value.Count >= 1)
                    {
                        // While MainWindow is not yet assigned, the text box update is skipped.
                        MainWindow?.updateTextBoxesDataContext(value.Count > 1);
                        if (value.Count > 1)
                        {
                            // With several rows chosen, no single record is shown; the
                            // HighDensityZoneRadius setter ignores null, so no section's radii
                            // change.
                            ActiveSectionData = null;
                            HighDensityZoneRadius = null;
                        }
                        else
                        {
                            // Reads back the list just stored; the SelectedSection setter then
                            // loads the matching record and draws the section.
                            SelectedSection = SelectedSectionItems[0] as BladeSection;
                        }
                    }
                    CopySectionParametersCommand.RaiseCanExecuteChanged();
                    updateAllSectionsSelectedFlag();
                    drawSectionsOnCad(value);
                    TestCommand.RaiseCanExecuteChanged();
                }
            }
        }

        public BladeSection SelectedSection
        {
            get { return Get<BladeSection>(); }
            set
            {
                // A null value is ignored, so the previous section stays current.
                if (value == null)
                {
                    return;
                }
                if (Set(value))
                {
                    CopySectionParametersCommand.RaiseCanExecuteChanged();
                    PasteSectionParametersCommand.RaiseCanExecuteChanged();
                }
                // The steps below run even when Set reports no change, so reselecting a section
                // reloads its record and redraws it.
                string sectionName = value.Name;
                bool foundOne = false;
                foreach (BladeSectionData bladeSectionData in BladeSectionDataList.Where(bladeSectionData => bladeSectionData.SectionName == sectionName))
                {
                    // Takes a clone of the first record with this name, so edits on
                    // ActiveSectionData do not reach BladeSectionDataList.
                    ActiveSectionData = (BladeSectionData) bladeSectionData.Clone();
                    foundOne = true;
                    break;
                }
                if (!foundOne)
                {
                    ActiveSectionData = null;
                }
                // Overlays the section's current Selected and scan-zone values on the clone, so
                // unsaved edits held on the BladeSection show in the form.
                updateSectionDataFromSection(ActiveSectionData, value);
                // Raised again because the clone was changed after the ActiveSectionData
                // assignment above.
                RaisePropertyChanged("ActiveSectionData");
                drawSectionOnCad(value);
                // Example: a slow radius of 5 shows as 2.5. When that differs from the previous
                // value, the HighDensityZoneRadius setter writes 2.5 × 2 = 5 back to both the slow
                // and the fast radius, which makes the fast radius equal to the slow one.
                HighDensityZoneRadius = value.CPSlowZoneRadius * 1 / 2;
            }
        }

        public int SelectedIndex
        {
            get { return Get<int>(); }
            set { Set(value); }
        }

        public bool AllSectionsAreSelected
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool IsViewDisabled
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// This property binds the High Density Zone Radius textbox to both the CPSlowZoneRadius and CPFastZoneRadius properties in the SelectedSection. It was requested
        /// that the Fast Zone Radius not be exposed to the operator in v8.0. 
        /// </summary>
        public double? HighDensityZoneRadius
        {
            get { return Get<double?>(); }
            set
            {
                // A null value, or having no selected section, leaves the radii alone; otherwise
                // both radii get the same doubled value, so 1.5 stores 3 in each.
                if (Set(value) && value.HasValue && SelectedSection != null)
                {
                    SelectedSection.CPSlowZoneRadius = value.Value*speedZoneDecelerateFactor;
                    SelectedSection.CPFastZoneRadius = value.Value*speedZoneDecelerateFactor;
                }
            }
        }

        #region Commands

        public IRelayCommand CreateOrEditNominalsCommand { get; set; }
        public IRelayCommand ToggleSelectAllSectionsCommand { get; set; }
        public IRelayCommand ToggleCurrentSectionCommand { get; set; }
        public IRelayCommand CopySectionParametersCommand { get; set; }
        public IRelayCommand PasteSectionParametersCommand { get; set; }
        public IRelayCommand SpaceToToggleSelectAllCommand { get; set; }
        public IRelayCommand TestCommand { get; set; }
        public IRelayCommand OkCreateCommand { get; set; }

        #endregion

        #region Methods

        /// <summary>
        /// Must be paired with unregisterMediatorMessages; the handler receives the nominal
        /// editor's ModelClose message.
        /// </summary>
        public void registerMediatorMessages()
        {
            DynamicViewModelBase.Mediator.Register(EditNominalViewMessages.ModelClose, onEditNominalModelClosed);
        }

        public void unregisterMediatorMessages()
        {
            DynamicViewModelBase.Mediator.UnRegister(onEditNominalModelClosed);
        }

        public void checkInEditMode()
        {
            // IsEdit falls back to false when there is no owning command.
            IsEdit = false;
            if (OwnerCommand != null)
            {
                IsEdit = OwnerCommand.isInEditMode();
            }
        }

        public void readFromBladeSectionData()
        {
            // Builds a new collection and assigns it once, so the previous BladeSection objects,
            // with any unsaved edits on them, are discarded.
            var _sections = new ObservableCollection<BladeSection>();
            foreach (BladeSectionData bsd in BladeSectionDataList)
            {
                // End type 0 takes its first point index from the single
                // NosePointIndex/TailPointIndex field, and other types take it from
                // NosePointIndex1/TailPointIndex1. BladeType 1 marks the section as skewed, and
                // the enum fields are cast straight from the stored integers.
                var bs = new BladeSection(bsd.SectionName, bsd.SectionHeight)
                {
                    Selected = bsd.Selected,
                    CPFastZoneRadius = bsd.CPFastZoneRadius,
                    CPFastZonePointDensity = bsd.CPFastZonePointDensity,
                    CPFastZoneScanSpeed = bsd.CPFastZoneScanSpeed,
                    CPSlowZoneRadius = bsd.CPSlowZoneRadius,
                    CPSlowZonePointDensity = bsd.CPSlowZonePointDensity,
                    CPSlowZoneScanSpeed = bsd.CPSlowZoneScanSpeed,
                    CPSlowSpeedZonePercentage = bsd.CPSlowSpeedZonePercentage,
                    NoseEndType = (SectionTypeEnum)bsd.NoseEndType,
                    NosePointIndex1 = bsd.NoseEndType == 0 ? bsd.NosePointIndex : bsd.NosePointIndex1,
                    NosePointIndex2 = bsd.NosePointIndex2,
                    TailEndType = (SectionTypeEnum)bsd.TailEndType,
                    TailPointIndex1 = bsd.TailEndType == 0 ? bsd.TailPointIndex : bsd.TailPointIndex1,
                    TailPointIndex2 = bsd.TailPointIndex2,
                    ConvexSide = (BladeConvexSideEnum) bsd.ConvexSideDirection,
                    LEChange = bsd.LEChange,
                    TEChange = bsd.TEChange,
                    IsSkewed = bsd.BladeType == 1,
                    NoseForceMCL = bsd.NoseForceMCL,
                    TailForceMCL = bsd.TailForceMCL,
                    SkewPlaneMode = (SkewPlaneCoordinatesEnum) bsd.SkewPlaneMode
                };
                // Point i takes its tolerances from MinusTolerances[i] and PlusTolerances[i], so
                // both lists need at least as many entries as TargetPoints.
                for (int i = 0; i < bsd.TargetPoints.Count; i++)
                {
                    bs.Points.Add(new BladeSectionPoint(bsd.TargetPoints[i].X, bsd.TargetPoints[i].Y, bsd.TargetPoints[i].Z, bsd.TargetPoints[i].I, bsd.TargetPoints[i].J, bsd.TargetPoints[i].K, bsd.MinusTolerances[i], bsd.PlusTolerances[i]));
                }
                _sections.Add(bs);
            }
            Sections = _sections;
        }

        private void updateSectionDataFromSection(BladeSectionData sectionData, BladeSection section)
        {
            // Copies only Selected and the seven scan-zone values; the record's geometry, nose and
            // tail settings are left as they are, and sectionData must not be null.
            sectionData.Selected = section.Selected;
            sectionData.CPFastZoneRadius = section.CPFastZoneRadius;
            sectionData.CPFastZonePointDensity = section.CPFastZonePointDensity;
            sectionData.CPFastZoneScanSpeed = section.CPFastZoneScanSpeed;
            sectionData.CPSlowZoneRadius = section.CPSlowZoneRadius;
            sectionData.CPSlowZonePointDensity = section.CPSlowZonePointDensity;
            sectionData.CPSlowZoneScanSpeed = section.CPSlowZoneScanSpeed;
            sectionData.CPSlowSpeedZonePercentage = section.CPSlowSpeedZonePercentage;
        }


        public void saveToBladeSectionData()
        {
            // Matches records to sections by name and uses the first section with that name;
            // records with no matching section keep their values.
            foreach (BladeSectionData bsd in BladeSectionDataList)
            {
                string sectionName = bsd.SectionName;
                foreach (BladeSection bs in Sections)
                {
                    if (bs.Name != sectionName)
                    {
                        continue;
                    }
                    updateSectionDataFromSection(bsd, bs);
                    break;
                }
            }
        }

        public void readFromOwnerCommand()
        {
            if (OwnerCommand == null)
            {
                return;
            }
            Id = OwnerCommand.ID;
            DisplayPrecision = OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.DisplayPrecision;
            // Works on a clone, so the command keeps its own records until saveToOwnerCommand; the
            // assignment rebuilds Sections and selects the first section.
            BladeSectionDataList = (SerializableList<BladeSectionData>) OwnerCommand.SectionData.Clone();
            ExecutionSettings.ClearanceDistance = OwnerCommand.ClearanceDistance;
            // The clearance move is kept as the command's selected index.
            ExecutionSettings.ClearanceMove = OwnerCommand.ClearanceMove.SelectedIndex;
            ExecutionSettings.ClearanceMoveHeight = OwnerCommand.ClearanceMoveHeight;
        }

        public void saveToOwnerCommand()
        {
            if (OwnerCommand == null)
            {
                return;
            }
            OwnerCommand.ID = Id;
            // Runs first so that the list given to the command carries the edits held on the
            // BladeSection objects.
            saveToBladeSectionData();
            OwnerCommand.SectionData = BladeSectionDataList;
            OwnerCommand.ClearanceDistance = ExecutionSettings.ClearanceDistance;
            OwnerCommand.ClearanceMove.SelectedIndex = ExecutionSettings.ClearanceMove;
            OwnerCommand.ClearanceMoveHeight = ExecutionSettings.ClearanceMoveHeight;
            // Called only after every value has been set on the command.
            OwnerCommand.createInternalCommands();
        }

        public bool isDarkTheme()
        {
            // Any failure, including a null OwnerCommand or missing settings, yields false, which
            // means the light theme.
            try
            {
                // The settings file is looked up under company, product and version folders taken
                // from the part program's current settings.
                Settings.Intialize(
                    new List<ISettingsProvider>
                    {
                        new XmlSettingsProvider()
                        {
                            Name = "PCDMISUniversalSettings",
                            Repository = new LocalRepository(
                                Path.Combine(
                                    OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.CompanyName,
                                    OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.ProductName,
                                    OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.ProductVersionName),
                                "PCDMISUniversalSettings", "Settings.xml", Scope.Domain)
                        }
                    });

                Settings.Load();

                ColorTheme theme = Settings.Get<ColorTheme>("PCDMISUniversalSettings", "Theme", ColorTheme.Light);

                switch (theme)
                {
                    case ColorTheme.Light:
                        return false;
                    case ColorTheme.Dark:
                        return true;
                    default:
                        // An unknown theme value lands in the catch below and also gives false.
                        throw new ArgumentOutOfRangeException();
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Toggle the SelectAllSections checkbox, only enabled if we have a bladesection data treeview
        /// will be called on Form load and when section data is modified by the user on the form
        /// </summary>
        public void toggleSelectAllSections()
        {
            // With several rows highlighted, only those rows change; with one row or none, all
            // sections change.
            List<BladeSection> sections;
            if (SelectedSectionItems.Count > 1)
            {
                sections = SelectedSectionItems.Cast<BladeSection>().ToList();
            }
            else
            {
                sections = Sections.ToList();
            }
            foreach (BladeSection bladeSection in sections)
            {
                // Incomplete sections keep their current checked state.
                if (bladeSection.IsCompleteSection)
                {
                    bladeSection.Selected = AllSectionsAreSelected;
                }
            }
        }

        public void toggleSectionSelection()
        {
            updateAllSectionsSelectedFlag();
            raiseSelectedSectionRelatedChangedEvent();
        }

        public void updateAllSectionsSelectedFlag()
        {
            // The flag is true only when no section in scope is unchecked, using the same scope as
            // toggleSelectAllSections. Three highlighted rows with one unchecked give false, and
            // having no sections gives false.
            if (Sections != null && Sections.Count > 0)
            {
                BladeSection bs;
                if (SelectedSectionItems != null && SelectedSectionItems.Count > 1)
                {
                    bs = (from BladeSection section in SelectedSectionItems.Cast<BladeSection>().ToList() where !section.Selected select section).FirstOrDefault();
                }
                else
                {
                    bs = (from BladeSection section in Sections where !section.Selected select section).FirstOrDefault();
                }
                AllSectionsAreSelected = bs == null;
            }
            else
            {
                AllSectionsAreSelected = false;
            }
        }

        public void raiseSelectedSectionRelatedChangedEvent()
        {
            TestCommand.RaiseCanExecuteChanged();
            OkCreateCommand.RaiseCanExecuteChanged();
            // update your section's selected flag
            if (ActiveSectionData != null && SelectedSection != null)
            {
                // Pushes the section's checkbox state onto the cloned record, which otherwise
                // keeps the value it had when it was loaded.
                ActiveSectionData.Selected = SelectedSection.Selected;
            }
            // Raised so the form rereads both objects after their inner values changed.
            RaisePropertyChanged("SelectedSection");
            RaisePropertyChanged("ActiveSectionData");
        }

        public void setupSelectedSectionIndex()
        {
            // An empty list yields -1; when sections exist but none is checked, SelectedIndex
            // keeps its old value.
            if (Sections == null || Sections.Count < 1)
            {
                SelectedIndex = -1;
                return;
            }
            for (int i = 0; i < Sections.Count; i++)
            {
                if (Sections[i].Selected)
                {
                    SelectedIndex = i;
                    break;
                }
            }
        }

        public void copySectionDataToBuffer(object param)
        {
            // Stores a clone, so later edits to the source section do not change the buffer; with
            // no selected section the buffer becomes null and paste is disabled.
            sectionDataInBuffer = (BladeSection)SelectedSection?.Clone();
            PasteSectionParametersCommand.RaiseCanExecuteChanged();
        }

        public void pasteSectionDataFromBuffer()
        {
            if (sectionDataInBuffer == null)
            {
                return;
            }

            // Every highlighted BladeSection gets the seven scan-zone values; other items are
            // skipped.
            foreach (object section in SelectedSectionItems)
            {
                var bladeSection = section as BladeSection;
                if (bladeSection != null)
                {
                    bladeSection.CPFastZoneRadius = sectionDataInBuffer.CPFastZoneRadius;
                    bladeSection.CPFastZonePointDensity = sectionDataInBuffer.CPFastZonePointDensity;
                    bladeSection.CPFastZoneScanSpeed = sectionDataInBuffer.CPFastZoneScanSpeed;
                    bladeSection.CPSlowZoneRadius = sectionDataInBuffer.CPSlowZoneRadius;
                    bladeSection.CPSlowZonePointDensity = sectionDataInBuffer.CPSlowZonePointDensity;
                    bladeSection.CPSlowSpeedZonePercentage = sectionDataInBuffer.CPSlowSpeedZonePercentage;
                    bladeSection.CPSlowZoneScanSpeed = sectionDataInBuffer.CPSlowZoneScanSpeed;
                }
            }

            //After copy, select only last selected section.
            if (SelectedSectionItems.Count > 1)
            {
                // Assigning a new one-item list runs the SelectedSectionItems setter, which leaves
                // multi-edit mode and loads the last row's record with its pasted values.
                SelectedSectionItems = new List<BladeSection> { (BladeSection)SelectedSectionItems[SelectedSectionItems.Count - 1] };
            }
        }

        public bool canPasteSectionData()
        {
            // Re-queried when SelectedSection changes or a copy fills the buffer.
            return SelectedSection != null && sectionDataInBuffer != null;
        }

        public void drawSectionOnCad(BladeSection section)
        {
            // Clears first so that only this section is drawn, in yellow.
            CadDrawService.ClearDraw(OwnerCommand);
            CadDrawService.DrawSection(OwnerCommand, section, Color.Yellow, false);
        }

        public void drawSectionsOnCad(IList sectionList)
        {
            CadDrawService.ClearDraw(OwnerCommand);
            // Every item is cast to BladeSection, so the list must hold only sections.
            foreach (var section in sectionList)
            {
                CadDrawService.DrawSection(OwnerCommand, (BladeSection) section, Color.Yellow, false);
            }
        }

        public void testSections()
        {
            // Needs at least one highlighted row that is also checked; otherwise it shows a
            // warning, moves focus to the grid and saves nothing.
            if (!verifyTestSections())
            {
                MessageBox.Show(Properties.Resources.NoValidSectionSelected, Properties.Resources.BladeScanRTDescription, MessageBoxButton.OK,
                    MessageBoxImage.Exclamation);
                MainWindow.DataGridSelections.Focus();
                return;
            }
            // All edits are written to the command before testing, not only those of the tested
            // sections.
            saveToOwnerCommand();
            var selectedBladeSections = SelectedSectionItems.Cast<BladeSection>().ToList();
            var selectedSectionData = new List<BladeSectionData>();
            // Collects, in data-list order, each record whose name matches a highlighted row,
            // including rows that are highlighted but unchecked; a record is added once per
            // matching row.
            foreach (var sectionData in BladeSectionDataList)
            {
                foreach (var selectedBladeSection in selectedBladeSections)
                {
                    if (selectedBladeSection.Name == sectionData.SectionName)
                    {
                        selectedSectionData.Add(sectionData);
                    }
                }
            }

            OwnerCommand.testSections(selectedSectionData);
        }

        private bool verifyTestSections()
        {
            bool testSuccesful = false;
            if (SelectedSectionItems != null)
            {
                foreach (object section in SelectedSectionItems)
                {
                    BladeSection bladeSection = section as BladeSection;
                    if (bladeSection != null && bladeSection.Selected)
                    {
                        testSuccesful = true;
                        break;
                    }
                }
            }            
            return testSuccesful;
        }

        private void onEditNominalModelClosed(object obj)
        {
            // The payload carries the nominal file path, whether the editor saved, and the row
            // index to select; any other payload only redraws the current section or clears the
            // drawing.
            var modelResultExt = obj as Tuple<Tuple<string, bool>, int>;
            if (modelResultExt != null)
            {
                var file = modelResultExt.Item1.Item1;
                var saveCalled = modelResultExt.Item1.Item2;
                var selectedSection = modelResultExt.Item2;
                // The file is reimported in either case, and incomplete sections in it are then
                // unchecked.
                SerializableList<BladeSectionData> serializableList = BladeNominalsService.importNominalFile(OwnerCommand, file);
                foreach (BladeSectionData bladeSectionData in serializableList.Where(bladeSectionData => !bladeSectionData.IsCompleteSection))
                {
                    bladeSectionData.Selected = false;
                }
                // When the editor did not save, per-section settings are carried over by name from
                // the current Sections: the checked state (only for complete sections), point
                // densities, scan speeds and the slow radius. The fast radius and slow-speed
                // percentage are not carried over.
                if (!saveCalled)
                {
                    foreach (BladeSectionData bladeSectionData in serializableList)
                    {
                        BladeSection bs = Sections.FirstOrDefault(i_o => i_o.Name == bladeSectionData.SectionName);
                        if (bs != null)
                        {
                            bladeSectionData.Selected = bladeSectionData.IsCompleteSection && bs.Selected;
                            bladeSectionData.CPFastZonePointDensity = bs.CPFastZonePointDensity;
                            bladeSectionData.CPFastZoneScanSpeed = bs.CPFastZoneScanSpeed;
                            bladeSectionData.CPSlowZonePointDensity = bs.CPSlowZonePointDensity;
                            bladeSectionData.CPSlowZoneScanSpeed = bs.CPSlowZoneScanSpeed;
                            bladeSectionData.CPSlowZoneRadius = bs.CPSlowZoneRadius;
                        }
                    }
                }
                // Rebuilds Sections and selects the first section through the setter.
                BladeSectionDataList = serializableList;
                if (BladeSectionDataList.Count <= 0)
                {
                    ActiveSectionData = null;
                }
                SelectedIndex = selectedSection;
                // An empty list passes the same argument that a multi-row selection does, so the
                // text boxes go into that mode.
                MainWindow.updateTextBoxesDataContext((BladeSectionDataList.Count <= 0));
            }
            else
            {
                if (Sections != null && Sections.Count > 0 && SelectedIndex >= 0 && SelectedIndex < Sections.Count)
                {
                    drawSectionOnCad(Sections[SelectedIndex]);
                }
                else
                {
                    CadDrawService.ClearDraw(OwnerCommand);
                }
            }
            // Re-enables the view and brings the window forward on both paths, so MainWindow must
            // be assigned by now.
            IsViewDisabled = false;
            MainWindow.Activate();
        }

        #endregion
    }
}
